/*
 * Keeps one program-wide list of C_Mold_Inspection_MaterielBrand items in a static field; the
 * instance constructor does nothing. The list stays null until Creer_Mold_Inspection_MaterielBrand
 * runs, and each call discards the previous list.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class Liste_Mold_Inspection_MaterielBrand
    {
        private static List<C_Mold_Inspection_MaterielBrand> _Mold_Inspection_MaterielBrand;


        public Liste_Mold_Inspection_MaterielBrand() { }

        public static void Creer_Mold_Inspection_MaterielBrand()
        {
            //Listes
            Mold_Inspection_MaterielBrand = new List<C_Mold_Inspection_MaterielBrand>();
        }

        public static List<C_Mold_Inspection_MaterielBrand> Mold_Inspection_MaterielBrand
        {
            get { return _Mold_Inspection_MaterielBrand; }
            set
            {
                _Mold_Inspection_MaterielBrand = value;
            }
        }

        /// <summary>
        /// Despite the Materiel in its name, this alias reads and writes the same static field as
        /// Mold_Inspection_MaterielBrand and returns null before the Creer call.
        /// </summary>
        public static List<C_Mold_Inspection_MaterielBrand> Mold_Inspection_Materiel_SansCreation
        {
            get { return _Mold_Inspection_MaterielBrand; }
            set
            {
                _Mold_Inspection_MaterielBrand = value;
            }
        }
    }
}
