/*
 * Stores ref_parties and NomParties as public string auto-properties that start as null. Unlike
 * the similar two-string classes, its second constructor takes a single string named for
 * NomParties rather than two.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
    public class C_CREP_Degradation_Bati
    {
        private string _ref_parties;
        private string _NomParties;
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_CREP_Degradation_Bati()
        {
        }

        /// <summary>
        /// Single-argument overload, so code written for the two-argument form of the sibling
        /// classes will not compile against it.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_CREP_Degradation_Bati(string __NomParties)
        {
        }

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
