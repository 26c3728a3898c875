/*
 * Represents a record of two public string auto-properties, ref_parties and NomParties, each null
 * until its setter runs. Both constructors and all four accessors are marked NoInlining, so each
 * stays a distinct call at run time.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
    public class C_CREP_Hauteur
    {
        private string _ref_parties;
        private string _NomParties;
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_CREP_Hauteur()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_CREP_Hauteur(string __ref_parties, string __NomParties)
        {
        }

        /// <summary>
        /// There is no range or format check, so any string, null included, is accepted.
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
