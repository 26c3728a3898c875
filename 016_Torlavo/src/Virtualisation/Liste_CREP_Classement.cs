/*
 * Keeps one static List<C_CREP_Classement> that every part of the process reads and replaces
 * through CREP_Classement, and creating a Liste_CREP_Classement instance does not change it.
 */
using System.Collections.Generic;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
    public class Liste_CREP_Classement
    {
        private static List<C_CREP_Classement> _CREP_Classement;
        [MethodImpl(MethodImplOptions.NoInlining)]
        public Liste_CREP_Classement()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Creer_CREP_Classement()
        {
        }

        /// <summary>
        /// Reading it before any assignment gives null, and calling Add on that throws
        /// NullReferenceException.
        /// </summary>
        public static List<C_CREP_Classement> CREP_Classement
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get; [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }
    }
}
