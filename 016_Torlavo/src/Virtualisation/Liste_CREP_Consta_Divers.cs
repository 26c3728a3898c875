/*
 * Holds process-wide lists of C_CREP_Consta_Divers in two static auto-properties,
 * CREP_Consta_Divers and CREP_Consta_Divers_SansCreation, each with its own storage. The instance
 * constructor does nothing to them, so their values persist across instances until a caller
 * replaces them.
 */
using System.Collections.Generic;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
    public class Liste_CREP_Consta_Divers
    {
        private static List<C_CREP_Consta_Divers> _CREP_Consta_Divers;
        [MethodImpl(MethodImplOptions.NoInlining)]
        public Liste_CREP_Consta_Divers()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Creer_CREP_Consta_Divers()
        {
        }

        /// <summary>
        /// Static, so a reassignment here is seen by every later reader.
        /// </summary>
        public static List<C_CREP_Consta_Divers> CREP_Consta_Divers
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get; [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public static List<C_CREP_Consta_Divers> CREP_Consta_Divers_SansCreation
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get; [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }
    }
}
