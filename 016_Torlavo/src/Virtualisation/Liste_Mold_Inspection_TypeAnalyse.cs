/*
 * Keeps one program-wide list of C_Mold_Inspection_TypeAnalyse items in a static field; the
 * instance constructor does nothing. The list stays null until Creer_Mold_Inspection_TypeAnalyse
 * runs, and each call discards the previous list.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class Liste_Mold_Inspection_TypeAnalyse
    {
        private static List<C_Mold_Inspection_TypeAnalyse> _Mold_Inspection_TypeAnalyse;

        public Liste_Mold_Inspection_TypeAnalyse() { }

        public static void Creer_Mold_Inspection_TypeAnalyse()
        {
            //Listes
            Mold_Inspection_TypeAnalyse = new List<C_Mold_Inspection_TypeAnalyse>();
        }

        public static List<C_Mold_Inspection_TypeAnalyse> Mold_Inspection_TypeAnalyse
        {
            get { return _Mold_Inspection_TypeAnalyse; }
            set
            {
                _Mold_Inspection_TypeAnalyse = value;
            }
        }

        /// <summary>
        /// Reads and writes the same static field as Mold_Inspection_TypeAnalyse; neither getter
        /// creates a list, so both return null before the Creer call.
        /// </summary>
        public static List<C_Mold_Inspection_TypeAnalyse> Mold_Inspection_TypeAnalyse_SansCreation
        {
            get { return _Mold_Inspection_TypeAnalyse; }
            set
            {
                _Mold_Inspection_TypeAnalyse = value;
            }
        }
    }
}
