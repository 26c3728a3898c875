/*
 * Gives access to the EP_Parties table through a static list of C_EP_Parties. Reading EP_Parties
 * calls Creer_EP_Parties, which passes a SELECT * query to liste_EP_Parties, then returns the
 * field. EP_Parties_SansCreation returns the field without that call.
 */
using System.Collections.Generic;

using Torlavo.Ressources;
using System.Windows.Forms;
using Recouvrement_Torlavo;
using Torlavo.Classes;
using Torlavo.Virtualisation;



namespace Torlavo.Virtualisation
{
    public partial class Liste_EP_Parties
    {
        #region EP_Parties

        static List<C_EP_Parties> _EP_Parties;

        
       

        public Liste_EP_Parties()
        {
           
        }



        #region methodes

        public static void Creer_EP_Parties()
        {
            // Fetches all columns and all rows of EP_Parties.
            string sSQL = "SELECT * FROM EP_Parties";
            liste_EP_Parties(sSQL);
        }

        #endregion

        public static List<C_EP_Parties> EP_Parties
        {
            get
            {
                // Runs on every get, so each read costs one query call.
                Creer_EP_Parties();
                return _EP_Parties;
            }
            set
            {
                
            }
        }

        public static List<C_EP_Parties> EP_Parties_SansCreation
        {
            get
            {
                // Returns the current static list as is; it is null until assigned.
                return _EP_Parties;
            }
            set
            {
                
            }
        }

    }
    #endregion
}
