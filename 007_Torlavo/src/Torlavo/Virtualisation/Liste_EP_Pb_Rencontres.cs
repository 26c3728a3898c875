/*
 * Makes the EP_Pb_rencontres table available as a static List<C_EP_Pb_rencontres>. The
 * EP_Pb_rencontres property first calls Creer_EP_Pb_rencontres, which sends a SELECT * query to
 * liste_EP_Pb_rencontres, and then returns the field. EP_Pb_rencontres_SansCreation returns the
 * same field without that query. The class name uses Pb_rencontres while the file name uses
 * Pb_Rencontres.
 */
using System.Collections.Generic;

using Torlavo.Ressources;
using System.Windows.Forms;
using Recouvrement_Torlavo;
using Torlavo.Classes;
using Torlavo.Virtualisation;



namespace Torlavo.Virtualisation
{
    public partial class Liste_EP_Pb_rencontres
    {
        #region EP_Pb_rencontres

        static List<C_EP_Pb_rencontres> _EP_Pb_rencontres;

        
       

        public Liste_EP_Pb_rencontres()
        {
           
        }



        #region methodes

        public static void Creer_EP_Pb_rencontres()
        {
            // Full-table query with no filter or ordering, so the row order is whatever the
            // database returns.
            string sSQL = "SELECT * FROM EP_Pb_rencontres";
            liste_EP_Pb_rencontres(sSQL);
        }

        #endregion

        public static List<C_EP_Pb_rencontres> EP_Pb_rencontres
        {
            get
            {
                // Re-runs the query on every read before the field is returned.
                Creer_EP_Pb_rencontres();
                return _EP_Pb_rencontres;
            }
            set
            {
                
            }
        }

        public static List<C_EP_Pb_rencontres> EP_Pb_rencontres_SansCreation
        {
            get
            {
                // Does not query; it returns null if nothing has assigned the field yet.
                return _EP_Pb_rencontres;
            }
            set
            {
                
            }
        }

    }
    #endregion
}
