/*
 * Exposes process-wide lists of C_CREP_Appareils_Sources through static auto-properties, so every
 * caller shares the same references whether or not any Liste_CREP_Appareils_Sources instance
 * exists. CREP_Appareils_Sources and CREP_Appareils_Sources_SansCreation keep separate storage, so
 * assigning one leaves the other as it was.
 */
using System.Collections.Generic;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
    public class Liste_CREP_Appareils_Sources
    {
        private static List<C_CREP_Appareils_Sources> _CREP_Appareils_Sources;
        [MethodImpl(MethodImplOptions.NoInlining)]
        public Liste_CREP_Appareils_Sources()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Creer_CREP_Appareils_Sources()
        {
        }

        /// <summary>
        /// Null until assigned, and List&lt;T&gt; is not synchronised, so concurrent writers need
        /// their own locking.
        /// </summary>
        public static List<C_CREP_Appareils_Sources> CREP_Appareils_Sources
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get; [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public static List<C_CREP_Appareils_Sources> CREP_Appareils_Sources_SansCreation
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get; [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }
    }
}
