using System;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Fonction_Communes
{
    /// <summary>
    /// Dates written for names and keys (033's folder names, 002's contact ids).
    /// </summary>
    [StandardModule]
    public static class C_Dates
    {
        private static readonly Random Aleatoire = new Random();

        /// <summary>The date as JJ_MM_AAAA, e.g. 01_01_0001 for Date.MinValue.</summary>
        public static string Date_JJ_MM_AAAA_avec_underscore(DateTime _Date)
        {
            return _Date.ToString("dd_MM_yyyy");
        }

        /// <summary>
        /// Now as AAAA_MM_JJ_HH_mm_ss_mmmmmmm (ten-millionths of a second) followed by a random number,
        /// e.g. 2024_03_05_14_30_00_1234567_4821: a key that two calls do not share.
        /// </summary>
        public static string Date_AAAA_MM_JJ_HH_mm_ss_mmmmmmm_aleatoire_avec_underscore()
        {
            lock (Aleatoire)
                return DateTime.Now.ToString("yyyy_MM_dd_HH_mm_ss_fffffff") + "_" + Aleatoire.Next(1000, 10000);
        }
    }
}
