/*
 * Keeps the rows of the Elec_distrib table as C_Elec_distrib objects in a static list, each
 * holding the refParties and Nom columns as strings. Liste_Elec_distrib loads lazily: reading
 * Elec_distrib while the field is null calls Creer_Liste_Elec_distrib, which selects the two
 * columns through Nouvelle_Access, adds one object per row, and closes the reader and then the
 * database. Elec_distrib_SansCreation reads or writes the same field without a query.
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
    class C_Elec_distrib
    {
        string _ref_parties;
        string _NomParties;

        public C_Elec_distrib()
        { }

        public C_Elec_distrib(string __ref_parties, string __NomParties)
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

    class Liste_Elec_distrib
    {
        /// <summary>
        /// Shared state: a list assigned through either setter is what every later reader sees.
        /// </summary>
        static List<Torlavo.Virtualisation.C_Elec_distrib> _Elec_distrib;

        public Liste_Elec_distrib()
        { }

        public static void Creer_Liste_Elec_distrib()
        {
            {
                // A direct call throws away the previous list and rebuilds it from the table.
                Elec_distrib = new List<Torlavo.Virtualisation.C_Elec_distrib>();

                Nouvelle_Access V_Selection = new Nouvelle_Access();
                var Liste_champs = new List<string> {
"refParties", 
"Nom"
                        };

                V_Selection.SelectTable("Elec_distrib", Liste_champs);
                // A failed select leaves an empty, non-null list, which later gets return without
                // retrying.
                if (V_Selection.ExecuterSelect())
                {

                    string id_1;
                    string id_2;

                    while (V_Selection.Odr.Read())
                    {

                        // Example: refParties 12 and Nom "Cuisine" give C_Elec_distrib("12",
                        // "Cuisine"); a null column gives "".
                        id_1 = V_Selection.Odr["refParties"].ToString();
                        id_2 = V_Selection.Odr["Nom"].ToString();

                        _Elec_distrib.Add(new Torlavo.Virtualisation.C_Elec_distrib(id_1, id_2));

                    }
                }
                V_Selection.Odr.Close();
                V_Selection.CloseDatabase();

            }
        }

        public static List<Torlavo.Virtualisation.C_Elec_distrib> Elec_distrib
        {
            get
            {
                // The only trigger for a load is a null field.
                if (_Elec_distrib == null)
                {
                    Creer_Liste_Elec_distrib();
                }
                return _Elec_distrib;
            }
            set
            {
                _Elec_distrib = value;
            }
        }






        public static List<Torlavo.Virtualisation.C_Elec_distrib> Elec_distrib_SansCreation
        {
            get
            {
                // No load is done here, so the result can be null.
                return _Elec_distrib;
            }
            set
            {
                _Elec_distrib = value;
            }
        }

    }

}
