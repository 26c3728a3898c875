using System.Collections.Generic;
using Torlavo.Virtualisation;

namespace LorbeNex
{
    /// <summary>
    /// The program's shared lists that Liste.cs's Creer_* methods fill and hand on.
    /// </summary>
    public static class Program
    {
        public static List<C_Home_Inspection_criteres> List_Criteres;
        public static List<C_Amiante_APTVX_Composants> List_Amiante_APTVX_Composants;
        public static List<C_Empoussierement_Designations> List_Empoussierement_Designations;
        public static List<C_Empoussierement_Justification> List_Empoussierement_Justification;
        public static List<C_Etat_Lieux_Chiffrage> List_Etat_Lieux_Chiffrage;
        public static List<C_General_CP> List_General_CP;
    }
}

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// The numbered texts of the language table that Liste.cs reads (the names of the countries'
    /// postal-code bases); there is no table file, so each text is empty.
    /// </summary>
    internal static class _langue_vue
    {
        internal static string L271 => "";
        internal static string L276 => "";
        internal static string L280 => "";
        internal static string L282 => "";
    }
}
