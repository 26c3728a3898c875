/*
 * Loads the EP_Incdices_Force table on demand. Reading EP_Incdices_Force calls
 * Creer_EP_Incdices_Force, which builds a SELECT * query and hands it to liste_EP_Incdices_Force,
 * and the property then returns the static list field. The list is static, so every caller shares
 * one copy; the instance constructor does nothing.
 */
using System.Collections.Generic;

using Torlavo.Ressources;
using System.Windows.Forms;
using Recouvrement_Torlavo;
using Torlavo.Classes;
using Torlavo.Virtualisation;



namespace Torlavo.Virtualisation
{
    public partial class Liste_EP_Incdices_Force
    {
        #region EP_Incdices_Force

        static List<C_EP_Incdices_Force> _EP_Incdices_Force;



        public Liste_EP_Incdices_Force()
        {
            
        }



        #region methodes

        public static void Creer_EP_Incdices_Force()
        {
            // Selects every column of every row with no filter, so the result depends only on what
            // the table currently holds.
            string sSQL = "SELECT * FROM EP_Incdices_Force";
            liste_EP_Incdices_Force(sSQL);
        }

        #endregion

        /// <summary>
        /// Each read calls Creer_EP_Incdices_Force first, so repeated reads run the query each
        /// time.
        /// </summary>
        public static List<C_EP_Incdices_Force> EP_Incdices_Force
        {
            get
            {
                Creer_EP_Incdices_Force();
                return _EP_Incdices_Force;
            }
            set
            {

            }
        }

        /// <summary>
        /// Returns the field without querying. It holds null until something assigns it.
        /// </summary>
        public static List<C_EP_Incdices_Force> EP_Incdices_Force_SansCreation
        {
            get
            {
                return _EP_Incdices_Force;
            }
            set
            {

            }
        }

    }

    #endregion
}
