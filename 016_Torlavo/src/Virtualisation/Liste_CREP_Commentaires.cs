/*
 * Provides static, shared lists of C_CREP_Commentaires, reached through CREP_Commentaires and
 * CREP_Commentaires_SansCreation. The two properties hold independent references, so setting one
 * does not set the other, though both may point at the same list, and then changes made through
 * one show through the other.
 */
using System.Collections.Generic;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
    public class Liste_CREP_Commentaires
    {
        private static List<C_CREP_Commentaires> _CREP_Commentaires;
        [MethodImpl(MethodImplOptions.NoInlining)]
        public Liste_CREP_Commentaires()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Creer_CREP_Commentaires()
        {
        }

        public static List<C_CREP_Commentaires> CREP_Commentaires
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get; [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public static List<C_CREP_Commentaires> CREP_Commentaires_SansCreation
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get; [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }
    }
}
