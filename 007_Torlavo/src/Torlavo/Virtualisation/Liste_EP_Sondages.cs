/*
 * Exposes the EP_Sondages table as a shared static List<C_EP_Sondages>. Reading EP_Sondages calls
 * Creer_EP_Sondages, which passes a SELECT * query to liste_EP_Sondages, then returns the field.
 * EP_Sondages_SansCreation returns the field without running the query.
 */
using System.Collections.Generic;

using Torlavo.Ressources;
using System.Windows.Forms;
using Recouvrement_Torlavo;
using Torlavo.Classes;
using Torlavo.Virtualisation;



namespace Torlavo.Virtualisation
{
    public partial class Liste_EP_Sondages
    {
        #region EP_Sondages

        static List<C_EP_Sondages> _EP_Sondages;

        
       

        public Liste_EP_Sondages()
        {
           
        }



        #region methodes

        public static void Creer_EP_Sondages()
        {
            // Selects all rows and columns of EP_Sondages.
            string sSQL = "SELECT * FROM EP_Sondages";
            liste_EP_Sondages(sSQL);
        }

        #endregion

        public static List<C_EP_Sondages> EP_Sondages
        {
            get
            {
                // Called on each get, so every read of this property repeats the query.
                Creer_EP_Sondages();
                return _EP_Sondages;
            }
            set
            {
                
            }
        }

        public static List<C_EP_Sondages> EP_Sondages_SansCreation
        {
            get
            {
                // Returns the current field value, null until assigned.
                return _EP_Sondages;
            }
            set
            {
                
            }
        }

    }
    #endregion
}
