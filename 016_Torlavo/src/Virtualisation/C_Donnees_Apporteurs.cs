/*
 * Holds Ref_Entreprise and Nom_Entreprise as public string auto-properties, in the same two-value
 * shape as the CREP classes but with differently named members. Values are stored exactly as set,
 * with no trimming or null check.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
    public class C_Donnees_Apporteurs
    {
        private string _Ref_Entreprise;
        private string _Nom_Entreprise;
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Donnees_Apporteurs()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Donnees_Apporteurs(string __Ref_Entreprise, string __Nom_Entreprise)
        {
        }

        /// <summary>
        /// Reading it before any assignment returns null.
        /// </summary>
        public string Ref_Entreprise
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get; [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string Nom_Entreprise
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get; [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }
    }
}
