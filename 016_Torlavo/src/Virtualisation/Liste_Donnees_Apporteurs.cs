/*
 * Holds shared lists of C_Donnees_Apporteurs in two static auto-properties, Donnees_Apporteurs and
 * Donnees_Apporteurs_SansCreation, which start as null and are stored apart. The class also offers
 * two static methods with no parameters, Creer_Donnees_Apporteurs and Function_Liste_vide, and the
 * second is typed to return List<string> rather than the apporteurs list.
 */
using System.Collections.Generic;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
    public class Liste_Donnees_Apporteurs
    {
        private static List<C_Donnees_Apporteurs> _Donnees_Apporteurs;
        [MethodImpl(MethodImplOptions.NoInlining)]
        public Liste_Donnees_Apporteurs()
        {
        }

        public static List<C_Donnees_Apporteurs> Donnees_Apporteurs
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get; [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public static List<C_Donnees_Apporteurs> Donnees_Apporteurs_SansCreation
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get; [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Creer_Donnees_Apporteurs()
        {
        }

        /// <summary>
        /// Static, so it can be called without an instance.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static List<string> Function_Liste_vide()
        {
            return null;
        }
    }
}
