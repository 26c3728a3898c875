/*
 * Keeps one process-wide list of records in a static field that two properties share. One property
 * calls the creation method first whenever the field is null, and the other skips that step.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class Liste_Empoussierement_Operateur_Vestimentaire
    {
        static List<C_Empoussierement_Operateur_Vestimentaire> _Empoussierement_Operateur_Vestimentaire;

        public static List<C_Empoussierement_Operateur_Vestimentaire> Empoussierement_Operateur_Vestimentaire
        {
            get
            {
                // After a list is assigned, the check fails on every later read, so the creation
                // method is not called again unless the field is set back to null.
                if (_Empoussierement_Operateur_Vestimentaire == null)
                {
                    Creer_Liste_Empoussierement_Operateur_Vestimentaire();
                }
                return _Empoussierement_Operateur_Vestimentaire;
            }
            set { _Empoussierement_Operateur_Vestimentaire = value; }
        }
        /// <summary>
        /// Direct access to the shared field: no creation call is made, so a read before any
        /// assignment yields null.
        /// </summary>
        public static List<C_Empoussierement_Operateur_Vestimentaire> Empoussierement_Operateur_Vestimentaire_SansCreation { get { return _Empoussierement_Operateur_Vestimentaire; } set { _Empoussierement_Operateur_Vestimentaire = value; } }


        public static void Creer_Liste_Empoussierement_Operateur_Vestimentaire()
        {
        }
    }
}
