/*
 * Serves the EP_Parties_2 table as a shared static List<C_EP_Parties_2>. The EP_Parties_2 getter
 * calls Creer_EP_Parties_2, which hands a full-table SELECT to liste_EP_Parties_2, and then
 * returns the field. EP_Parties_2_SansCreation reads the field with no query, so it can be used
 * after a load to avoid repeating it.
 */
using System.Collections.Generic;

using Torlavo.Ressources;
using System.Windows.Forms;
using Recouvrement_Torlavo;
using Torlavo.Classes;
using Torlavo.Virtualisation;



namespace Torlavo.Virtualisation
{
    public partial class Liste_EP_Parties_2
    {
        #region EP_Parties_2

        static List<C_EP_Parties_2> _EP_Parties_2;

        
       

        public Liste_EP_Parties_2()
        {
           
        }



        #region methodes

        public static void Creer_EP_Parties_2()
        {
            // Unfiltered select over the whole table.
            string sSQL = "SELECT * FROM EP_Parties_2";
            liste_EP_Parties_2(sSQL);
        }

        #endregion

        public static List<C_EP_Parties_2> EP_Parties_2
        {
            get
            {
                // Every access repeats this call before returning the list.
                Creer_EP_Parties_2();
                return _EP_Parties_2;
            }
            set
            {
                
            }
        }

        public static List<C_EP_Parties_2> EP_Parties_2_SansCreation
        {
            get
            {
                // Returns null until the field is first assigned.
                return _EP_Parties_2;
            }
            set
            {
                
            }
        }

    }
    #endregion
}
