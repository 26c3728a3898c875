/*
 * Keeps one program-wide list of components in a static field; the instance constructor does
 * nothing. The list stays null until Creer_Mold_Inspection_Composants runs, and each call discards
 * the previous list.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class Liste_Mold_Inspection_Composants
    {
        private static List<C_Mold_Inspection_Composants> _Mold_Inspection_Composants;

        public Liste_Mold_Inspection_Composants() { }

        public static void Creer_Mold_Inspection_Composants()
        {
            //Listes
            Mold_Inspection_Composants = new List<C_Mold_Inspection_Composants>();
        }

        public static List<C_Mold_Inspection_Composants> Mold_Inspection_Composants
        {
            get { return _Mold_Inspection_Composants; }
            set
            {
                _Mold_Inspection_Composants = value;
            }
        }

        /// <summary>
        /// Reads and writes the same static field as Mold_Inspection_Composants; neither getter
        /// creates a list, so both return null before the Creer call.
        /// </summary>
        public static List<C_Mold_Inspection_Composants> Mold_Inspection_Composants_SansCreation
        {
            get { return _Mold_Inspection_Composants; }
            set
            {
                _Mold_Inspection_Composants = value;
            }
        }
    }
}
