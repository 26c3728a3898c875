/*
 * Keeps one process-wide list of records in a static field shared by two properties. The first
 * property calls the creation method whenever it finds the field null and then returns the field.
 * The second reads or writes the field directly.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class Liste_Empoussierement_Statique_ObjectifMesureLibelle
    {
        static List<C_Empoussierement_Statique_ObjectifMesureLibelle> _Empoussierement_Statique_ObjectifMesureLibelle;

        public static List<C_Empoussierement_Statique_ObjectifMesureLibelle> Empoussierement_Statique_ObjectifMesureLibelle
        {
            get
            {
                // After any non-null list is stored through either setter, this branch is skipped
                // on every later read.
                if (_Empoussierement_Statique_ObjectifMesureLibelle == null)
                {
                    Creer_Liste_Empoussierement_Statique_ObjectifMesureLibelle();
                }
                return _Empoussierement_Statique_ObjectifMesureLibelle;
            }
            set { _Empoussierement_Statique_ObjectifMesureLibelle = value; }
        }
        /// <summary>
        /// Exposes the shared field without the creation step, so callers can test for null or
        /// replace the list without triggering the creation method.
        /// </summary>
        public static List<C_Empoussierement_Statique_ObjectifMesureLibelle> Empoussierement_Statique_ObjectifMesureLibelle_SansCreation { get { return _Empoussierement_Statique_ObjectifMesureLibelle; } set { _Empoussierement_Statique_ObjectifMesureLibelle = value; } }


        public static void Creer_Liste_Empoussierement_Statique_ObjectifMesureLibelle()
        {
        }
    }
}
