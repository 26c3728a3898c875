/*
 * Builds its own list of C_Elements_non_visites from the ref_parties and Nom columns of the
 * Elements_non_visites table, kept apart from the Amiante list even though both read the same
 * columns. The Elements_non_visites_termite getter calls Creer_Liste_Elements_non_visites_termite
 * when the field is null. That method runs the selection, adds one object per row, then closes the
 * reader and the database. Elements_non_visites_Termite_SansCreation gives direct access to the
 * field without loading.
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
    class Liste_Elements_non_visites_Termite
    {
        /// <summary>
        /// Independent field: loading the Amiante list does not fill this one, so each runs its own
        /// query.
        /// </summary>
        static List<Torlavo.Virtualisation.C_Elements_non_visites> _Elements_non_visites_termite;

        public Liste_Elements_non_visites_Termite()
        { }

        public static void Creer_Liste_Elements_non_visites_termite()
        {
            {
                // Rebuilds from an empty list on each direct call, through the setter.
                Elements_non_visites_termite = new List<Torlavo.Virtualisation.C_Elements_non_visites>();

                Nouvelle_Access V_Selection = new Nouvelle_Access();
                var Liste_champs = new List<string> {
"ref_parties", 
"Nom"
                        };

                V_Selection.SelectTable("Elements_non_visites", Liste_champs);
                if (V_Selection.ExecuterSelect())
                {

                    string id_1;
                    string id_2;

                    while (V_Selection.Odr.Read())
                    {

                        // Values are converted with ToString, so a database null gives "".
                        id_1 = V_Selection.Odr["ref_parties"].ToString();
                        id_2 = V_Selection.Odr["Nom"].ToString();

                        _Elements_non_visites_termite.Add(new Torlavo.Virtualisation.C_Elements_non_visites(id_1, id_2));

                    }
                }
                V_Selection.Odr.Close();
                V_Selection.CloseDatabase();

            }
        }

        public static List<Torlavo.Virtualisation.C_Elements_non_visites> Elements_non_visites_termite
        {
            get
            {
                // A table with no rows leaves an empty list that is not queried again.
                if (_Elements_non_visites_termite == null)
                {
                    Creer_Liste_Elements_non_visites_termite();
                }
                return _Elements_non_visites_termite;
            }
            set
            {
                _Elements_non_visites_termite = value;
            }
        }






        public static List<Torlavo.Virtualisation.C_Elements_non_visites> Elements_non_visites_Termite_SansCreation
        {
            get
            {
                return _Elements_non_visites_termite;
            }
            set
            {
                _Elements_non_visites_termite = value;
            }
        }

    }

}
