// The database-cache helpers that the built-in lists (test cases, means used) call before they build
// their entries.
using System;

namespace Torlavo.OutilsADP.Common.BDD.Controlleur
{
    public static class ModuleBDD_CacheTorlavo
    {
        /// <summary>The order the lists are read in; "" is the order in which their entries are written.</summary>
        public static string OrdreTri { get; private set; } = "";

        /// <summary>Puts the sort order back to its default before a list is built.</summary>
        public static void InitierValeurParDefaut_OrdreTri() => OrdreTri = "";
    }

    public static class FctGlobal
    {
        /// <summary>A "0"/"1" flag held as text: "1" (or any non-zero number) is active.</summary>
        public static bool strPrincipalActif(string valeur) => int.TryParse(valeur?.Trim(), out int n) && n != 0;
    }

    public static class Conversion
    {
        /// <summary>The whole number a text holds, 0 when it holds none.</summary>
        public static int Ent(string valeur) => int.TryParse(valeur?.Trim(), out int n) ? n : 0;
    }
}
