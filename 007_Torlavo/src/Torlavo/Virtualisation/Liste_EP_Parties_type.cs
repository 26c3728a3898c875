/*
 * Provides the EP_Parties_type table as a static list of C_EP_Parties_type shared by all callers.
 * Reading EP_Parties_type calls Creer_EP_Parties_type, which passes a SELECT * query to
 * liste_EP_Parties_type, after which the field is returned. EP_Parties_type_SansCreation returns
 * the field and skips the query step.
 */
using System.Collections.Generic;

using Torlavo.Ressources;
using System.Windows.Forms;
using Recouvrement_Torlavo;
using Torlavo.Classes;
using Torlavo.Virtualisation;



namespace Torlavo.Virtualisation
{
    public partial class Liste_EP_Parties_type
    {
        #region EP_Parties_type

        static List<C_EP_Parties_type> _EP_Parties_type;

        
       

        public Liste_EP_Parties_type()
        {
           
        }



        #region methodes

        public static void Creer_EP_Parties_type()
        {
            // Requests every row and column of EP_Parties_type with no condition.
            string sSQL = "SELECT * FROM EP_Parties_type";
            liste_EP_Parties_type(sSQL);
        }

        #endregion

        public static List<C_EP_Parties_type> EP_Parties_type
        {
            get
            {
                // Because this call precedes the return on each get, the list is refreshed on
                // every read, not cached.
                Creer_EP_Parties_type();
                return _EP_Parties_type;
            }
            set
            {
                
            }
        }

        public static List<C_EP_Parties_type> EP_Parties_type_SansCreation
        {
            get
            {
                // Returns whatever the field holds, which is null before the first assignment.
                return _EP_Parties_type;
            }
            set
            {
                
            }
        }

    }
    #endregion
}
