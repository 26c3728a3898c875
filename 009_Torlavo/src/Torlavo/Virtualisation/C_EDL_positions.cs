/*
 * Loads the EDL_positions table into one shared list of C_EDL_positions objects, each holding the
 * refParties and Nom columns as strings. Liste_EDL_positions keeps that list in a static field.
 * Its EDL_positions getter fills the field on first use by calling Creer_EDL_positions, which runs
 * a Nouvelle_Access selection, reads every row, then closes the reader and the database.
 * EDL_positions_SansCreation reads or replaces the same field without querying anything.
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
    class C_EDL_positions
    {
        string _ref_parties;
        string _NomParties;

        public C_EDL_positions()
        { }

        public C_EDL_positions(string __ref_parties, string __NomParties)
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

    class Liste_EDL_positions
    {
        /// <summary>
        /// Shared by all callers for the life of the process; null means not loaded yet, while an
        /// empty list means loaded with no rows.
        /// </summary>
        static List<Torlavo.Virtualisation.C_EDL_positions> _EDL_positions;

        public Liste_EDL_positions()
        { }

        public static void Creer_EDL_positions()
        {
            {
                // Goes through the setter rather than the getter, so no lazy load is set off here;
                // the fresh empty list replaces any earlier one, which makes a direct call a full
                // reload.
                EDL_positions = new List<Torlavo.Virtualisation.C_EDL_positions>();

                Nouvelle_Access V_Selection = new Nouvelle_Access();
                var Liste_champs = new List<string> {
"refParties", 
"Nom"
                        };

                V_Selection.SelectTable("EDL_positions", Liste_champs);
                if (V_Selection.ExecuterSelect())
                {

                    string id_1;
                    string id_2;

                    while (V_Selection.Odr.Read())
                    {

                        // ToString turns a database null (DBNull) into an empty string, so a row
                        // with refParties 4 and a null Nom gives ("4", "").
                        id_1 = V_Selection.Odr["refParties"].ToString();
                        id_2 = V_Selection.Odr["Nom"].ToString();

                        _EDL_positions.Add(new Torlavo.Virtualisation.C_EDL_positions(id_1, id_2));

                    }
                }
                // The reader is closed before the connection.
                V_Selection.Odr.Close();
                V_Selection.CloseDatabase();

            }
        }

        public static List<Torlavo.Virtualisation.C_EDL_positions> EDL_positions
        {
            get
            {
                // Only null starts a load, so a table with no rows is queried once and then served
                // as an empty list; putting null back through either setter makes the next get
                // reload.
                if (_EDL_positions == null)
                {
                    Creer_EDL_positions();
                }
                return _EDL_positions;
            }
            set
            {
                _EDL_positions = value;
            }
        }






        public static List<Torlavo.Virtualisation.C_EDL_positions> EDL_positions_SansCreation
        {
            get
            {
                // Returns null if nothing has been loaded or assigned yet.
                return _EDL_positions;
            }
            set
            {
                _EDL_positions = value;
            }
        }

    }

}
