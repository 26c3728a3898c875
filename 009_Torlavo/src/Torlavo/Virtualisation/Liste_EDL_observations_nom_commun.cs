/*
 * Loads the EDL_observations_nom_commun table into a static list of C_EDL_observations_nom_commun
 * objects, one per row, built from seven string columns. The EDL_observations_nom_commun getter
 * calls Creer_EDL_observations_nom_commun the first time it finds the field null. That method
 * selects the columns through Nouvelle_Access, passes them positionally to a seven-argument
 * constructor, then closes the reader and the database. The _SansCreation property reads or sets
 * the field without any query.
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
    class Liste_EDL_observations_nom_commun
    {
        /// <summary>
        /// Static and shared; null until the first load or assignment.
        /// </summary>
        static List<Torlavo.Virtualisation.C_EDL_observations_nom_commun> _EDL_observations_nom_commun;

        public Liste_EDL_observations_nom_commun()
        { }

        public static void Creer_EDL_observations_nom_commun()
        {
            {
                // Assigned through the setter so the field already holds this list when rows are
                // added below.
                EDL_observations_nom_commun = new List<Torlavo.Virtualisation.C_EDL_observations_nom_commun>();

                Nouvelle_Access V_Selection = new Nouvelle_Access();
                // The order of this list matches the order of the reads below, and of the
                // constructor arguments id_1 to id_7.
                var Liste_champs = new List<string> {"refpiecesedl", 
"numero", 
"nom_affichage", 
"nom_table", 
"nom_champ", 
"refParties", 
"Nom"
                        };

                V_Selection.SelectTable("EDL_observations_nom_commun", Liste_champs);
                if (V_Selection.ExecuterSelect())
                {

                    string id_1;
                    string id_2;
                    string id_3;
                    string id_4;
                    string id_5;
                    string id_6;
                    string id_7;

                    while (V_Selection.Odr.Read())
                    {

                        // Each column is read by name and turned into a string; a database null
                        // becomes "".
                        id_1 = V_Selection.Odr["refpiecesedl"].ToString();
                        id_2 = V_Selection.Odr["numero"].ToString();
                        id_3 = V_Selection.Odr["nom_affichage"].ToString();
                        id_4 = V_Selection.Odr["nom_table"].ToString();
                        id_5 = V_Selection.Odr["nom_champ"].ToString();
                        id_6 = V_Selection.Odr["refParties"].ToString();
                        id_7 = V_Selection.Odr["Nom"].ToString();

                        // Arguments are positional: swapping two reads above would swap the values
                        // the object gets, with no error.
                        _EDL_observations_nom_commun.Add(new Torlavo.Virtualisation.C_EDL_observations_nom_commun(id_1, id_2, id_3, id_4, id_5, id_6, id_7));

                    }
                }
                V_Selection.Odr.Close();
                V_Selection.CloseDatabase();

            }
        }

        public static List<Torlavo.Virtualisation.C_EDL_observations_nom_commun> EDL_observations_nom_commun
        {
            get
            {
                // Loads only when null; an empty result stays cached.
                if (_EDL_observations_nom_commun == null)
                {
                    Creer_EDL_observations_nom_commun();
                }
                return _EDL_observations_nom_commun;
            }
            set
            {
                _EDL_observations_nom_commun = value;
            }
        }






        public static List<Torlavo.Virtualisation.C_EDL_observations_nom_commun> EDL_observations_nom_commun_SansCreation
        {
            get
            {
                // May return null when nothing has been loaded.
                return _EDL_observations_nom_commun;
            }
            set
            {
                _EDL_observations_nom_commun = value;
            }
        }

    }

}
