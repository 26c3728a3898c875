/*
 * Publishes lists of C_CREP_Partie_mesurees through two static auto-properties,
 * CREP_Partie_mesurees and CREP_Partie_mesurees_SansCreation, shared process-wide and stored
 * separately. Because they are static, their values outlive any Liste_CREP_Partie_mesurees
 * instance and persist until reassigned.
 */
using System.Collections.Generic;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
    public class Liste_CREP_Partie_mesurees
    {
        private static List<C_CREP_Partie_mesurees> _CREP_Partie_mesurees;
        [MethodImpl(MethodImplOptions.NoInlining)]
        public Liste_CREP_Partie_mesurees()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Creer_CREP_Partie_mesurees()
        {
        }

        /// <summary>
        /// Holds a reference, so a caller that keeps the list sees later Add or Remove calls made
        /// by others.
        /// </summary>
        public static List<C_CREP_Partie_mesurees> CREP_Partie_mesurees
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get; [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public static List<C_CREP_Partie_mesurees> CREP_Partie_mesurees_SansCreation
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get; [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }
    }
}
