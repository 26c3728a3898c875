/*
 * Keeps shared static lists of C_CREP_Titul_PCR in CREP_Titul_PCR and CREP_Titul_PCR_SansCreation,
 * each with its own storage and null at start. Any code in the process can replace either list,
 * and all later readers get the replacement.
 */
using System.Collections.Generic;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
    public class Liste_CREP_Titul_PCR
    {
        private static List<C_CREP_Titul_PCR> _CREP_Titul_PCR;
        [MethodImpl(MethodImplOptions.NoInlining)]
        public Liste_CREP_Titul_PCR()
        {
        }

        /// <summary>
        /// Static, taking no arguments and returning nothing.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Creer_CREP_Titul_PCR()
        {
        }

        public static List<C_CREP_Titul_PCR> CREP_Titul_PCR
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get; [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public static List<C_CREP_Titul_PCR> CREP_Titul_PCR_SansCreation
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get; [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }
    }
}
