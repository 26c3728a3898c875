/*
 * Stores two independent static lists of C_CREP_Hauteur, CREP_Hauteur and
 * CREP_Hauteur_SansCreation, which every caller in the process shares. Both are null until set,
 * and List<T> gives no locking, so writes from several threads at once need outside
 * synchronisation.
 */
using System.Collections.Generic;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
    public class Liste_CREP_Hauteur
    {
        private static List<C_CREP_Hauteur> _CREP_Hauteur;
        [MethodImpl(MethodImplOptions.NoInlining)]
        public Liste_CREP_Hauteur()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Creer_CREP_Hauteur()
        {
        }

        public static List<C_CREP_Hauteur> CREP_Hauteur
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get; [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public static List<C_CREP_Hauteur> CREP_Hauteur_SansCreation
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get; [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }
    }
}
