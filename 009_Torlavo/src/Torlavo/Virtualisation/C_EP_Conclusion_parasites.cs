/*
 * Caches the rows of the EP_Conclusion_parasites table as C_EP_Conclusion_parasites objects, each
 * pairing the refParties and Nom column values as strings. Liste_EP_Conclusion_parasites holds the
 * list in a static field. The EP_Conclusion_parasites getter builds it on the first read by
 * calling Creer_EP_Conclusion_parasites, which selects the two columns through Nouvelle_Access and
 * adds one object per row before closing the reader and the database. The _SansCreation property
 * gets or sets the same field but never starts a load.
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
    class C_EP_Conclusion_parasites
    {
        string _ref_parties;
        string _NomParties;

        public C_EP_Conclusion_parasites()
        { }

        /// <summary>
        /// Values are stored as given; null or empty strings are accepted without checks.
        /// </summary>
        public C_EP_Conclusion_parasites(string __ref_parties, string __NomParties)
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

    class Liste_EP_Conclusion_parasites
    {
        /// <summary>
        /// Null until the first load or assignment; every caller shares the same instance.
        /// </summary>
        static List<Torlavo.Virtualisation.C_EP_Conclusion_parasites> _EP_Conclusion_parasites;

        public Liste_EP_Conclusion_parasites()
        { }

        public static void Creer_EP_Conclusion_parasites()
        {
            {
                // Replaces any previous list through the setter, so each direct call starts from
                // an empty list instead of adding rows a second time.
                EP_Conclusion_parasites = new List<Torlavo.Virtualisation.C_EP_Conclusion_parasites>();

                Nouvelle_Access V_Selection = new Nouvelle_Access();
                var Liste_champs = new List<string> {
"refParties", 
"Nom"
                        };

                V_Selection.SelectTable("EP_Conclusion_parasites", Liste_champs);
                // Rows are read only when the select reports success; otherwise the list stays
                // empty.
                if (V_Selection.ExecuterSelect())
                {

                    string id_1;
                    string id_2;

                    while (V_Selection.Odr.Read())
                    {

                        // Example: a row with refParties 7 and Nom null becomes
                        // C_EP_Conclusion_parasites("7", ""), because ToString on a database null
                        // gives an empty string.
                        id_1 = V_Selection.Odr["refParties"].ToString();
                        id_2 = V_Selection.Odr["Nom"].ToString();

                        _EP_Conclusion_parasites.Add(new Torlavo.Virtualisation.C_EP_Conclusion_parasites(id_1, id_2));

                    }
                }
                V_Selection.Odr.Close();
                V_Selection.CloseDatabase();

            }
        }

        public static List<Torlavo.Virtualisation.C_EP_Conclusion_parasites> EP_Conclusion_parasites
        {
            get
            {
                // Lazy load, triggered only by null: an empty list is returned as it is, without a
                // new query.
                if (_EP_Conclusion_parasites == null)
                {
                    Creer_EP_Conclusion_parasites();
                }
                return _EP_Conclusion_parasites;
            }
            set
            {
                _EP_Conclusion_parasites = value;
            }
        }






        public static List<Torlavo.Virtualisation.C_EP_Conclusion_parasites> EP_Conclusion_parasites_SansCreation
        {
            get
            {
                // Does not load, so it returns null if the table has not yet been read.
                return _EP_Conclusion_parasites;
            }
            set
            {
                _EP_Conclusion_parasites = value;
            }
        }

    }

}
