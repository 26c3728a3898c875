/*
 * Loads the RecommandationsProposees column of the Elec_Base_Recomandation table into a static
 * list of C_FrameElecGaz_Reperage objects, one per row, each built from that single string. The
 * Elec_Base_Recomandation getter calls Creer_Liste_Elec_Base_Recomandation when the field is null.
 * That method runs the selection through Nouvelle_Access, reads every row, then closes the reader
 * and the database. There is no _SansCreation accessor here, so any read through the property can
 * start a database load.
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
    class Liste_Elec_Base_Recomandation
    {
        static List<Torlavo.Virtualisation.C_FrameElecGaz_Reperage> _Elec_Base_Recomandation;

        public Liste_Elec_Base_Recomandation()
        { }

        public static void Creer_Liste_Elec_Base_Recomandation()
        {
            {
                // Replaces any existing list through the setter; rows are then added to this new
                // list through the field.
                Elec_Base_Recomandation = new List<Torlavo.Virtualisation.C_FrameElecGaz_Reperage>();

                Nouvelle_Access V_Selection = new Nouvelle_Access();
                var Liste_champs = new List<string> {
"RecommandationsProposees"
                        };

                V_Selection.SelectTable("Elec_Base_Recomandation", Liste_champs);
                if (V_Selection.ExecuterSelect())
                {

                    string id_1;

                    while (V_Selection.Odr.Read())
                    {

                        // ToString gives "" for a database null, so each object receives a
                        // non-null string.
                        id_1 = V_Selection.Odr["RecommandationsProposees"].ToString();

                        _Elec_Base_Recomandation.Add(new Torlavo.Virtualisation.C_FrameElecGaz_Reperage(id_1));

                    }
                }
                V_Selection.Odr.Close();
                V_Selection.CloseDatabase();

            }
        }

        public static List<Torlavo.Virtualisation.C_FrameElecGaz_Reperage> Elec_Base_Recomandation
        {
            get
            {
                // Loads only while the field is null; an empty result stays cached.
                if (_Elec_Base_Recomandation == null)
                {
                    Creer_Liste_Elec_Base_Recomandation();
                }
                return _Elec_Base_Recomandation;
            }
            set
            {
                _Elec_Base_Recomandation = value;
            }
        }

    }

}
