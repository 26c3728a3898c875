/*
 * Keeps ref_parties and NomParties as two public string auto-properties that any code can read or
 * replace. A new instance from the parameterless constructor has both as null until the setters
 * are called.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
    public class C_CREP_Titul_PCR
    {
        private string _ref_parties;
        private string _NomParties;
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_CREP_Titul_PCR()
        {
        }

        /// <summary>
        /// Overload taking two strings, in the same order as the properties below.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_CREP_Titul_PCR(string __ref_parties, string __NomParties)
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
