/*
 * Reads the EDL_observations_positions table into a static list of C_EDL_observations_positions,
 * each holding the refParties and Nom columns as strings. Liste_EDL_observations_positions loads
 * on demand: the EDL_observations_positions getter calls Creer_EDL_observations_positions when the
 * field is null. That method selects both columns through Nouvelle_Access, appends one object per
 * row, then closes the reader and the database. EDL_observations_positions_SansCreation reads or
 * replaces the field with no database access, so it can return null before the first load.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using System.Data.SQLite;
using Torlavo.Controles;
using Torlavo.W2I_Ouverture_interne_1;
using Torlavo.W2I_Ouverture_Ressource_commun;
using Torlavo.W2I_Ouvertures;
using RalsaLin.DAO;
using Torlavo.W2I_Donnees_afferentes;
using Torlavo.Virtualisation;

namespace Torlavo.Virtualisation
{
    class C_EDL_observations_positions
    {
        string _ref_parties;
        string _NomParties;

        public C_EDL_observations_positions()
        { }

        /// <summary>
        /// No validation: the strings are kept exactly as passed, null included.
        /// </summary>
        public C_EDL_observations_positions(string __ref_parties, string __NomParties)
        {
            ref_parties = __ref_parties;
            NomParties = __NomParties;
        }


        public string ref_parties
        {
            get
            {
                return _ref_parties;
            }
            set
            {
                _ref_parties = value;
            }
        }

        public string NomParties
        {
            get
            {
                return _NomParties;
            }
            set
            {
                _NomParties = value;
            }

        }

    }

}
namespace Torlavo.Virtualisation
{

    class Liste_EDL_observations_positions
    {
        /// <summary>
        /// Process-wide cache; every caller gets the same list instance, so changes made through
        /// one reference are seen by all.
        /// </summary>
        static List<Torlavo.Virtualisation.C_EDL_observations_positions> _EDL_observations_positions;

        public Liste_EDL_observations_positions()
        { }

        public static void Creer_EDL_observations_positions()
        {
            {
                // The setter replaces any earlier list, so calling this method directly reloads
                // from scratch rather than appending duplicates.
                EDL_observations_positions = new List<Torlavo.Virtualisation.C_EDL_observations_positions>();

                Nouvelle_Access V_Selection = new Nouvelle_Access();
                var Liste_champs = new List<string> {
"refParties", 
"Nom"
                        };

                V_Selection.SelectTable("EDL_observations_positions", Liste_champs);
                // The row loop runs only when the select succeeds; on failure the list stays empty
                // and is kept.
                if (V_Selection.ExecuterSelect())
                {

                    string id_1;
                    string id_2;

                    while (V_Selection.Odr.Read())
                    {

                        // Example: a row with refParties 2 and Nom "Sol" gives
                        // C_EDL_observations_positions("2", "Sol"); a database null would give ""
                        // through ToString.
                        id_1 = V_Selection.Odr["refParties"].ToString();
                        id_2 = V_Selection.Odr["Nom"].ToString();

                        _EDL_observations_positions.Add(new Torlavo.Virtualisation.C_EDL_observations_positions(id_1, id_2));

                    }
                }
                V_Selection.Odr.Close();
                V_Selection.CloseDatabase();

            }
        }

        public static List<Torlavo.Virtualisation.C_EDL_observations_positions> EDL_observations_positions
        {
            get
            {
                // An empty list is not null, so a table with no rows is queried only once.
                if (_EDL_observations_positions == null)
                {
                    Creer_EDL_observations_positions();
                }
                return _EDL_observations_positions;
            }
            set
            {
                _EDL_observations_positions = value;
            }
        }






        public static List<Torlavo.Virtualisation.C_EDL_observations_positions> EDL_observations_positions_SansCreation
        {
            get
            {
                // Never loads, so the result is null until the list has been built or assigned.
                return _EDL_observations_positions;
            }
            set
            {
                _EDL_observations_positions = value;
            }
        }

    }

}
