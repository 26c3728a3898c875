/*
 * Keeps one process-wide list of records in a static field that two properties share. One property
 * calls the creation method first whenever the field is null. The other property reads or writes
 * the field directly.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class Liste_Empoussierement_Operateur_Respiratoire
    {
        static List<C_Empoussierement_Operateur_Respiratoire> _Empoussierement_Operateur_Respiratoire;

        public static List<C_Empoussierement_Operateur_Respiratoire> Empoussierement_Operateur_Respiratoire
        {
            get
            {
                // The creation method runs only while the field is null, so once a list has been
                // assigned, later reads return it without another call.
                if (_Empoussierement_Operateur_Respiratoire == null)
                {
                    Creer_Liste_Empoussierement_Operateur_Respiratoire();
                }
                return _Empoussierement_Operateur_Respiratoire;
            }
            set { _Empoussierement_Operateur_Respiratoire = value; }
        }
        /// <summary>
        /// Reads the same field without the null check, so it can return null where the other
        /// property would first call the creation method.
        /// </summary>
        public static List<C_Empoussierement_Operateur_Respiratoire> Empoussierement_Operateur_Respiratoire_SansCreation { get { return _Empoussierement_Operateur_Respiratoire; } set { _Empoussierement_Operateur_Respiratoire = value; } }


        public static void Creer_Liste_Empoussierement_Operateur_Respiratoire()
        {
        }
    }
}
