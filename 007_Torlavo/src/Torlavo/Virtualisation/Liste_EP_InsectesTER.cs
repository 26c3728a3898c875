/*
 * Reads the EP_Insectes table and exposes it as a List<C_EP_InsectesTER>. The EP_Insectes property
 * triggers Creer_EP_Insectes, which passes a SELECT * query to liste_EP_Insectes before the static
 * field is returned. EP_Insectes_SansCreation reads the same field and skips the query.
 */
using System.Collections.Generic;

using Torlavo.Ressources;
using System.Windows.Forms;
using Recouvrement_Torlavo;
using Torlavo.Classes;
using Torlavo.Virtualisation;



namespace Torlavo.Virtualisation
{
    public partial class Liste_EP_InsectesTER
    {
        #region EP_Insectes

        static List<C_EP_InsectesTER> _EP_Insectes;

        



        public Liste_EP_InsectesTER()
        {
            
        }



        #region methodes

        public static void Creer_EP_Insectes()
        {
            string sSQL = "SELECT * FROM EP_Insectes";
            // The query string is the only input; no parameters or filters are passed.
            liste_EP_Insectes(sSQL);
        }

        #endregion

        public static List<C_EP_InsectesTER> EP_Insectes
        {
            get
            {
                // The query runs before the return on every access, so a loop that reads this
                // property once per iteration queries the table once per iteration.
                Creer_EP_Insectes();
                return _EP_Insectes;
            }
            set
            {
                
            }
        }

        public static List<C_EP_InsectesTER> EP_Insectes_SansCreation
        {
            get
            {
                // This gives the shared list as it stands, null if nothing has assigned it yet.
                return _EP_Insectes;
            }
            set
            {
                
            }
        }

    }
    #endregion
}
