/*
 * Shares one List<C_CREP_Degradation_Bati> across the whole process through the static
 * CREP_Degradation_Bati property. The class holds no per-instance data, so instances add nothing
 * beyond the static members.
 */
using System.Collections.Generic;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
    public class Liste_CREP_Degradation_Bati
    {
        private static List<C_CREP_Degradation_Bati> _CREP_Degradation_Bati;
        [MethodImpl(MethodImplOptions.NoInlining)]
        public Liste_CREP_Degradation_Bati()
        {
        }

        /// <summary>
        /// Static and parameterless, so it can be called without any instance.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Creer_CREP_Degradation_Bati()
        {
        }

        public static List<C_CREP_Degradation_Bati> CREP_Degradation_Bati
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get; [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }
    }
}
