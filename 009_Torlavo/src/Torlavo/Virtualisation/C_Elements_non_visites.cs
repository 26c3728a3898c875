/*
 * Reads the Elements_non_visites table into a static list of C_Elements_non_visites objects,
 * taking the ref_parties and NomParties columns as strings. C_Elements_non_visites is also the
 * element type of the separate Amiante and Termite lists, which read the same table into their own
 * fields. Liste_Elements_non_visites fills its list on the first get of Elements_non_visites that
 * finds the field null, by calling Creer_Liste_Elements_non_visites. That method selects the
 * columns, adds one object per row, and closes the reader and the database.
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
    class C_Elements_non_visites
    {
        string _ref_parties;
        string _NomParties;

        public C_Elements_non_visites()
        { }

        /// <summary>
        /// Stores both values unchecked; the loaders pass ToString results, so neither is null when
        /// built from the table.
        /// </summary>
        public C_Elements_non_visites(string __ref_parties, string __NomParties)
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

    class Liste_Elements_non_visites
    {
        /// <summary>
        /// Separate from the Amiante and Termite fields, so loading this list does not fill theirs.
        /// </summary>
        static List<Torlavo.Virtualisation.C_Elements_non_visites> _Elements_non_visites;

        public Liste_Elements_non_visites()
        { }

        public static void Creer_Liste_Elements_non_visites()
        {
            {
                Elements_non_visites = new List<Torlavo.Virtualisation.C_Elements_non_visites>();

                Nouvelle_Access V_Selection = new Nouvelle_Access();
                // Here the names ref_parties and NomParties are used as column names, not
                // refParties and Nom.
                var Liste_champs = new List<string> {
"ref_parties", 
"NomParties"
                        };

                V_Selection.SelectTable("Elements_non_visites", Liste_champs);
                if (V_Selection.ExecuterSelect())
                {

                    string id_1;
                    string id_2;

                    while (V_Selection.Odr.Read())
                    {

                        // Each value is converted with ToString, so a database null becomes an
                        // empty string.
                        id_1 = V_Selection.Odr["ref_parties"].ToString();
                        id_2 = V_Selection.Odr["NomParties"].ToString();

                        _Elements_non_visites.Add(new Torlavo.Virtualisation.C_Elements_non_visites(id_1, id_2));

                    }
                }
                V_Selection.Odr.Close();
                V_Selection.CloseDatabase();

            }
        }

        public static List<Torlavo.Virtualisation.C_Elements_non_visites> Elements_non_visites
        {
            get
            {
                // Null is the only load trigger; an empty table gives an empty list that is not
                // queried again.
                if (_Elements_non_visites == null)
                {
                    Creer_Liste_Elements_non_visites();
                }
                return _Elements_non_visites;
            }
            set
            {
                _Elements_non_visites = value;
            }
        }






        public static List<Torlavo.Virtualisation.C_Elements_non_visites> Elements_non_visites_SansCreation
        {
            get
            {
                // Returns the field without loading, so it may be null.
                return _Elements_non_visites;
            }
            set
            {
                _Elements_non_visites = value;
            }
        }

    }

}
