/*
 * Keeps one static List<C_CREP_Degradation_nature> shared by all code through
 * CREP_Degradation_nature, null until assigned. Remplacer_par_clone is generic in T, but its
 * return type is fixed to List<C_CREP_Degradation_nature> whatever type the source list holds.
 */
using System.Collections.Generic;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
    public class Liste_CREP_Degradation_nature
    {
        private static List<C_CREP_Degradation_nature> _CREP_Degradation_nature;
        [MethodImpl(MethodImplOptions.NoInlining)]
        public Liste_CREP_Degradation_nature()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Creer_CREP_Degradation_nature()
        {
        }

        public static List<C_CREP_Degradation_nature> CREP_Degradation_nature
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get; [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        /// <summary>
        /// T is inferred from the argument, so a List&lt;T&gt; of any element type may be passed.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static List<C_CREP_Degradation_nature> Remplacer_par_clone<T>(List<T> source)
        {
            return null;
        }
    }
}
