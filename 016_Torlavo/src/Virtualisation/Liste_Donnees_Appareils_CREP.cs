/*
 * Keeps one list of device records in a static field shared by the whole program.
 */
using System.Collections.Generic;
namespace Torlavo.Virtualisation
{
    public class Liste_Donnees_Appareils_CREP
    {
        private static List<C_Donnees_Appareils_CREP> _Donnees_Appareils_CREP = null;
        /// <summary>
        /// Creates an empty list only while the field is null, so repeat calls keep existing
        /// entries. The property setter can still replace the list or set it back to null.
        /// </summary>
        public static void Creer_Donnees_Appareils_CREP()
        {           
            if (Liste_Donnees_Appareils_CREP._Donnees_Appareils_CREP == null)
            {
                Liste_Donnees_Appareils_CREP.Donnees_Appareils_CREP = new List<C_Donnees_Appareils_CREP>();              
            }
        }
        public static List<C_Donnees_Appareils_CREP> Donnees_Appareils_CREP
        {
            get
            {
                return _Donnees_Appareils_CREP;
            }
            set
            {
                _Donnees_Appareils_CREP = value;
            }
        }
    }
}
