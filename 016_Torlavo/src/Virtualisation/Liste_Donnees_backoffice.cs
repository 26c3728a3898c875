/*
 * Keeps the program-wide static list of backoffice records in one field that starts as null. Both
 * properties read and write that field, so a list assigned through one is the list returned by the
 * other.
 */
using System.Collections.Generic;
namespace Torlavo.Virtualisation
{
    public class Liste_Donnees_backoffice
    {
        private static List<C_Donnees_backoffice> _Donnees_backoffice = null;
        public static void Creer_Donnees_backoffice()
        {
        }
        public static List<C_Donnees_backoffice> Donnees_backoffice
        {
            get
            {
                return _Donnees_backoffice;
            }
            set
            {
                _Donnees_backoffice = value;
            }
        }
        /// <summary>
        /// Returns the current reference without creating a list, so callers must handle null.
        /// </summary>
        public static List<C_Donnees_backoffice> Donnees_backoffice_SansCreation
        {
            get
            {
                List<C_Donnees_backoffice> _local;
                _local =  _Donnees_backoffice;                               
                return _local;
            }
            set
            {
                _Donnees_backoffice = value;
            }
        }       
    }
}
