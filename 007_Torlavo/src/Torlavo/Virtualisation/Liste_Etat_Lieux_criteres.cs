/*
 * Serves the Etat_Lieux_criteres table as a static List<C_Etat_Lieux_criteres>. The
 * Etat_Lieux_criteres property calls Creer_Etat_Lieux_criteres, which passes a SELECT * query to
 * liste_Etat_Lieux_criteres, and then returns the field. Etat_Lieux_criteres_SansCreation returns
 * the field without querying. Each element type exposes Ref, Type_Pieces and Criteres.
 */
using System.Collections.Generic;

using Torlavo.Ressources;
using System.Windows.Forms;
using Recouvrement_Torlavo;
using Torlavo.Classes;
using Torlavo.Virtualisation;



namespace Torlavo.Virtualisation
{
    public partial class Liste_Etat_Lieux_criteres
    {
        #region Etat_Lieux_criteres

        static List<C_Etat_Lieux_criteres> _Etat_Lieux_criteres;

        
       

        public Liste_Etat_Lieux_criteres()
        {
           
        }



        #region methodes

        public static void Creer_Etat_Lieux_criteres()
        {
            // No filter on type_pieces or any other column, so every row of the table is
            // requested.
            string sSQL = "SELECT * FROM Etat_Lieux_criteres";
            liste_Etat_Lieux_criteres(sSQL);
        }

        #endregion

        public static List<C_Etat_Lieux_criteres> Etat_Lieux_criteres
        {
            get
            {
                // The query call comes before the return on every read, so reading this property
                // inside a loop queries the table once per pass.
                Creer_Etat_Lieux_criteres();
                return _Etat_Lieux_criteres;
            }
            set
            {
                
            }
        }

        public static List<C_Etat_Lieux_criteres> Etat_Lieux_criteres_SansCreation
        {
            get
            {
                // Returns the field directly, which is null before the first assignment.
                return _Etat_Lieux_criteres;
            }
            set
            {
                
            }
        }

    }
    #endregion
}
