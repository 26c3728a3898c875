/*
 * Keeps one process-wide list of records in a static field shared by two properties. Reads through
 * the first property call the creation method when the field is null, while the second property
 * gives raw access.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class Liste_Empoussierement_Statique_Emplacement
    {
        static List<C_Empoussierement_Statique_Emplacement> _Empoussierement_Statique_Emplacement;

        public static List<C_Empoussierement_Statique_Emplacement> Empoussierement_Statique_Emplacement
        {
            get
            {
                // Calls the creation method only when nothing is stored yet. It then returns
                // whatever the field holds after that call.
                if (_Empoussierement_Statique_Emplacement == null)
                {
                    Creer_Liste_Empoussierement_Statique_Emplacement();
                }
                return _Empoussierement_Statique_Emplacement;
            }
            set { _Empoussierement_Statique_Emplacement = value; }
        }
        /// <summary>
        /// Same field with no null check, for callers that must not trigger the creation method.
        /// </summary>
        public static List<C_Empoussierement_Statique_Emplacement> Empoussierement_Statique_Emplacement_SansCreation { get { return _Empoussierement_Statique_Emplacement; } set { _Empoussierement_Statique_Emplacement = value; } }


        public static void Creer_Liste_Empoussierement_Statique_Emplacement()
        {
        }
    }
}
