/*
 * Keeps one program-wide list of photo entries in a static field; the instance constructor does
 * nothing. The list stays null until Creer_Mold_Inspection_Photo runs, and each call discards the
 * previous list.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class Liste_Mold_Inspection_Photo
    {
        private static List<C_Mold_Inspection_Photo> _Mold_Inspection_Photo;

        public Liste_Mold_Inspection_Photo() { }

        public static void Creer_Mold_Inspection_Photo()
        {
            //Listes
            Mold_Inspection_Photo = new List<C_Mold_Inspection_Photo>();
        }

        public static List<C_Mold_Inspection_Photo> Mold_Inspection_Photo
        {
            get { return _Mold_Inspection_Photo; }
            set
            {
                _Mold_Inspection_Photo = value;
            }
        }

        /// <summary>
        /// Reads and writes the same static field as Mold_Inspection_Photo; neither getter creates
        /// a list, so both return null before the Creer call.
        /// </summary>
        public static List<C_Mold_Inspection_Photo> Mold_Inspection_Photo_SansCreation
        {
            get { return _Mold_Inspection_Photo; }
            set
            {
                _Mold_Inspection_Photo = value;
            }
        }
    }
}
