/*
 * Reads the EP_Commentaires table into a static list of C_EP_Commentaires, one object per row with
 * the refParties and Nom columns kept as strings. Liste_EP_Commentaires loads lazily: the first
 * read of EP_Commentaires while the field is null calls Creer_EP_Commentaires, which selects the
 * two columns through Nouvelle_Access, appends a C_EP_Commentaires per row, and closes the reader
 * and the database. EP_Commentaires_SansCreation exposes the field as it stands, with no load.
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
    class C_EP_Commentaires
    {
        string _ref_parties;
        string _NomParties;

        public C_EP_Commentaires()
        { }

        public C_EP_Commentaires(string __ref_parties, string __NomParties)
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

    class Liste_EP_Commentaires
    {
        /// <summary>
        /// Single cache for the process; it stays null until a load or an assignment.
        /// </summary>
        static List<Torlavo.Virtualisation.C_EP_Commentaires> _EP_Commentaires;

        public Liste_EP_Commentaires()
        { }

        public static void Creer_EP_Commentaires()
        {
            {
                // The setter stores the new list in _EP_Commentaires, so the rows added below
                // through the field end up in that same list.
                EP_Commentaires = new List<Torlavo.Virtualisation.C_EP_Commentaires>();

                Nouvelle_Access V_Selection = new Nouvelle_Access();
                var Liste_champs = new List<string> {
"refParties", 
"Nom"
                        };

                V_Selection.SelectTable("EP_Commentaires", Liste_champs);
                // When ExecuterSelect returns false, no row is read and the list stays empty but
                // non-null, so later gets do not retry.
                if (V_Selection.ExecuterSelect())
                {

                    string id_1;
                    string id_2;

                    while (V_Selection.Odr.Read())
                    {

                        // Column values are taken by name and converted with ToString; a database
                        // null comes out as an empty string.
                        id_1 = V_Selection.Odr["refParties"].ToString();
                        id_2 = V_Selection.Odr["Nom"].ToString();

                        _EP_Commentaires.Add(new Torlavo.Virtualisation.C_EP_Commentaires(id_1, id_2));

                    }
                }
                V_Selection.Odr.Close();
                V_Selection.CloseDatabase();

            }
        }

        public static List<Torlavo.Virtualisation.C_EP_Commentaires> EP_Commentaires
        {
            get
            {
                // The null test is the only load trigger; calling Creer_EP_Commentaires directly
                // reloads even when a list is already present.
                if (_EP_Commentaires == null)
                {
                    Creer_EP_Commentaires();
                }
                return _EP_Commentaires;
            }
            set
            {
                _EP_Commentaires = value;
            }
        }






        public static List<Torlavo.Virtualisation.C_EP_Commentaires> EP_Commentaires_SansCreation
        {
            get
            {
                // May hand back null, so callers must check before use.
                return _EP_Commentaires;
            }
            set
            {
                _EP_Commentaires = value;
            }
        }

    }

}
