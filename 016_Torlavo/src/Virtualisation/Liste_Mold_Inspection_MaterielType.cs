/*
 * Keeps one program-wide list of C_Mold_Inspection_MaterielType items in a static field; the
 * instance constructor does nothing. The list stays null until Creer_Mold_Inspection_MaterielType
 * runs, and each call discards the previous list.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class Liste_Mold_Inspection_MaterielType
    {
        private static List<C_Mold_Inspection_MaterielType> _Mold_Inspection_MaterielType;

        public Liste_Mold_Inspection_MaterielType() { }

        public static void Creer_Mold_Inspection_MaterielType()
        {
            //Listes
            Mold_Inspection_MaterielType = new List<C_Mold_Inspection_MaterielType>();
        }

        public static List<C_Mold_Inspection_MaterielType> Mold_Inspection_MaterielType
        {
            get { return _Mold_Inspection_MaterielType; }
            set
            {
                _Mold_Inspection_MaterielType = value;
            }
        }

        /// <summary>
        /// Despite the Materiel in its name, this alias reads and writes the same static field as
        /// Mold_Inspection_MaterielType and returns null before the Creer call.
        /// </summary>
        public static List<C_Mold_Inspection_MaterielType> Mold_Inspection_Materiel_SansCreation
        {
            get { return _Mold_Inspection_MaterielType; }
            set
            {
                _Mold_Inspection_MaterielType = value;
            }
        }
    }
}
