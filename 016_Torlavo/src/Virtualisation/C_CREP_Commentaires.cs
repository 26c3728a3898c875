/*
 * Carries two string values, ref_parties and NomParties, through public get/set auto-properties,
 * in the same shape as C_CREP_Classement. Nothing checks the values, so null or empty strings are
 * stored as given.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
    public class C_CREP_Commentaires
    {
        private string _ref_parties;
        private string _NomParties;
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_CREP_Commentaires()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_CREP_Commentaires(string __ref_parties, string __NomParties)
        {
        }

        /// <summary>
        /// Read-write with no checks, and reading it before any assignment yields null.
        /// </summary>
        public string ref_parties
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get; [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public string NomParties
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get; [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }
    }
}
