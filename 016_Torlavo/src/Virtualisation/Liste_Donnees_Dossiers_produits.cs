/*
 * Keeps the program-wide static list of product records, reachable through two properties that
 * read and write the same field.
 */
using System.Collections.Generic;
namespace Torlavo.Virtualisation
{
    public class Liste_Donnees_Dossiers_produits
    {
        private static List<C_Donnees_Dossiers_produits> _Donnees_Dossiers_produits = null;
        /// <summary>
        /// Calling it again once a list exists changes nothing, so existing products are kept.
        /// </summary>
        public static void Creer_Donnees_Dossiers_produits()
        {
           
            if (Liste_Donnees_Dossiers_produits._Donnees_Dossiers_produits == null)
            {
                Liste_Donnees_Dossiers_produits.Donnees_Dossiers_produits = new List<C_Donnees_Dossiers_produits>();
            }
        }
        public static List<C_Donnees_Dossiers_produits> Donnees_Dossiers_produits
        {
            get
            {
                return _Donnees_Dossiers_produits;
            }
            set
            {
                _Donnees_Dossiers_produits = value;
            }
        }
        /// <summary>
        /// Returns the field as it stands: null if Creer_Donnees_Dossiers_produits has not run and
        /// nothing was assigned. Its setter writes the same field as Donnees_Dossiers_produits.
        /// </summary>
        public static List<C_Donnees_Dossiers_produits> Donnees_Dossiers_produits_Sans_Creation
        {
            get
            {
                List<C_Donnees_Dossiers_produits> _local;
                _local = _Donnees_Dossiers_produits;               
                return _local;
            }
            set
            {
                _Donnees_Dossiers_produits = value;
            }
        }
    }
}
