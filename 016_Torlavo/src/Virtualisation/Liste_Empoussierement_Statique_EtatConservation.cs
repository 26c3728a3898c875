/*
 * Keeps one process-wide list of records in a static field shared by two properties. The first
 * property calls the creation method when the field is null before returning it. The second
 * property reads or writes the field with no such step.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class Liste_Empoussierement_Statique_EtatConservation
    {
        static List<C_Empoussierement_Statique_EtatConservation> _Empoussierement_Statique_EtatConservation;

        public static List<C_Empoussierement_Statique_EtatConservation> Empoussierement_Statique_EtatConservation
        {
            get
            {
                // Calls the creation method only on a read that finds the field null. Setting a
                // list through either property stops further calls until the field is nulled
                // again.
                if (_Empoussierement_Statique_EtatConservation == null)
                {
                    Creer_Liste_Empoussierement_Statique_EtatConservation();
                }
                return _Empoussierement_Statique_EtatConservation;
            }
            set { _Empoussierement_Statique_EtatConservation = value; }
        }
        /// <summary>
        /// Bypasses the null check, so reading here before any assignment returns null instead of
        /// calling the creation method.
        /// </summary>
        public static List<C_Empoussierement_Statique_EtatConservation> Empoussierement_Statique_EtatConservation_SansCreation { get { return _Empoussierement_Statique_EtatConservation; } set { _Empoussierement_Statique_EtatConservation = value; } }


        public static void Creer_Liste_Empoussierement_Statique_EtatConservation()
        {
        }
    }
}
