/*
 * Exposes the EP_Objets_de_l_inspection table as a shared static
 * List<C_EP_Objets_de_l_inspection>. The main property first calls
 * Creer_EP_Objets_de_l_inspection, which sends a SELECT * over the whole table to
 * liste_EP_Objets_de_l_inspection, and then returns the field. The _SansCreation property returns
 * the field directly, and the instance constructor has no effect.
 */
using System.Collections.Generic;

using Torlavo.Ressources;
using System.Windows.Forms;
using Recouvrement_Torlavo;
using Torlavo.Classes;
using Torlavo.Virtualisation;



namespace Torlavo.Virtualisation
{
    public partial class Liste_EP_Objets_de_l_inspection
    {
        #region EP_Objets_de_l_inspection

        static List<C_EP_Objets_de_l_inspection> _EP_Objets_de_l_inspection;

        
       

        public Liste_EP_Objets_de_l_inspection()
        {
           
        }



        #region methodes

        public static void Creer_EP_Objets_de_l_inspection()
        {
            // No WHERE clause, so every row of the table is requested.
            string sSQL = "SELECT * FROM EP_Objets_de_l_inspection";
            liste_EP_Objets_de_l_inspection(sSQL);
        }

        #endregion

        public static List<C_EP_Objets_de_l_inspection> EP_Objets_de_l_inspection
        {
            get
            {
                // The refresh comes before the return, so each read reflects the state after a
                // fresh query call.
                Creer_EP_Objets_de_l_inspection();
                return _EP_Objets_de_l_inspection;
            }
            set
            {
                
            }
        }

        public static List<C_EP_Objets_de_l_inspection> EP_Objets_de_l_inspection_SansCreation
        {
            get
            {
                // No query is issued here, so callers that need current data should read the other
                // property at least once before this one.
                return _EP_Objets_de_l_inspection;
            }
            set
            {
                
            }
        }

    }
    #endregion
}
