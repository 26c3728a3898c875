/*
 * Loads the Elec_commentaires_choix table into a static list of C_Elec_commentaires_choix, one
 * object per row, keeping the refPieces and Nom columns as strings. Unlike the parties-based
 * entries, the property names here match the column names. The Elec_commentaires_choix getter
 * fills the list the first time it finds the field null, by calling
 * Creer_Liste_Elec_commentaires_choix. That method selects both columns through Nouvelle_Access,
 * reads every row, then closes the reader and the database. Elec_commentaires_choix_SansCreation
 * gives direct access to the field with no query.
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
    class C_Elec_commentaires_choix
    {
        string _refPieces;
        string _Nom;

        public C_Elec_commentaires_choix()
        { }

        /// <summary>
        /// The first argument fills refPieces and the second fills Nom, in the same order the
        /// loader reads the columns.
        /// </summary>
        public C_Elec_commentaires_choix(string __refPieces, string __Nom)
        {
            refPieces = __refPieces;
            Nom = __Nom;
        }


        public string refPieces
        {
            get
            {
                return _refPieces;
            }
            set
            {
                _refPieces = value;
            }
        }

        public string Nom
        {
            get
            {
                return _Nom;
            }
            set
            {
                _Nom = value;
            }

        }

    }

}
namespace Torlavo.Virtualisation
{

    class Liste_Elec_commentaires_choix
    {
        /// <summary>
        /// One list for the whole process; null marks it as not loaded.
        /// </summary>
        static List<Torlavo.Virtualisation.C_Elec_commentaires_choix> _Elec_commentaires_choix;

        public Liste_Elec_commentaires_choix()
        { }

        public static void Creer_Liste_Elec_commentaires_choix()
        {
            {
                // Set through the property setter so the field holds the new list before rows are
                // added through it.
                Elec_commentaires_choix = new List<Torlavo.Virtualisation.C_Elec_commentaires_choix>();

                Nouvelle_Access V_Selection = new Nouvelle_Access();
                var Liste_champs = new List<string> {
"refPieces", 
"Nom"
                        };

                V_Selection.SelectTable("Elec_commentaires_choix", Liste_champs);
                if (V_Selection.ExecuterSelect())
                {

                    string id_1;
                    string id_2;

                    while (V_Selection.Odr.Read())
                    {

                        // ToString on each value means a database null becomes an empty string,
                        // not null.
                        id_1 = V_Selection.Odr["refPieces"].ToString();
                        id_2 = V_Selection.Odr["Nom"].ToString();

                        _Elec_commentaires_choix.Add(new Torlavo.Virtualisation.C_Elec_commentaires_choix(id_1, id_2));

                    }
                }
                V_Selection.Odr.Close();
                V_Selection.CloseDatabase();

            }
        }

        public static List<Torlavo.Virtualisation.C_Elec_commentaires_choix> Elec_commentaires_choix
        {
            get
            {
                // An empty result is kept and not queried again; assign null to force a reload on
                // the next read.
                if (_Elec_commentaires_choix == null)
                {
                    Creer_Liste_Elec_commentaires_choix();
                }
                return _Elec_commentaires_choix;
            }
            set
            {
                _Elec_commentaires_choix = value;
            }
        }






        public static List<Torlavo.Virtualisation.C_Elec_commentaires_choix> Elec_commentaires_choix_SansCreation
        {
            get
            {
                // Returns null until something has loaded or assigned the list.
                return _Elec_commentaires_choix;
            }
            set
            {
                _Elec_commentaires_choix = value;
            }
        }

    }

}
