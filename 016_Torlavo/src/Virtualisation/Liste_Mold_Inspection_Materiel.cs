/*
 * Keeps one program-wide list of equipment entries in a static field; the instance constructor
 * does nothing. The list stays null until Creer_Mold_Inspection_Materiel runs, and each call
 * discards the previous list.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class Liste_Mold_Inspection_Materiel
    {
        private static List<C_Mold_Inspection_Materiel> _Mold_Inspection_Materiel;

        public Liste_Mold_Inspection_Materiel() { }

        public static void Creer_Mold_Inspection_Materiel()
        {
            //Listes
            Mold_Inspection_Materiel = new List<C_Mold_Inspection_Materiel>();
        }

        public static List<C_Mold_Inspection_Materiel> Mold_Inspection_Materiel
        {
            get { return _Mold_Inspection_Materiel; }
            set
            {
                _Mold_Inspection_Materiel = value;
            }
        }

        /// <summary>
        /// Reads and writes the same static field as Mold_Inspection_Materiel; neither getter
        /// creates a list, so both return null before the Creer call.
        /// </summary>
        public static List<C_Mold_Inspection_Materiel> Mold_Inspection_Materiel_SansCreation
        {
            get { return _Mold_Inspection_Materiel; }
            set
            {
                _Mold_Inspection_Materiel = value;
            }
        }
    }
}
