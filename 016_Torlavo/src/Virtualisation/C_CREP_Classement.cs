/*
 * Holds a pair of strings, ref_parties and NomParties, as public read-write auto-properties, and
 * each starts as null until it is set. Every constructor and accessor is marked NoInlining, so the
 * JIT keeps each one as a separate call.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
    public class C_CREP_Classement
    {
        private string _ref_parties;
        private string _NomParties;
        /// <summary>
        /// With no body, the parameterless constructor leaves both properties at their default
        /// null.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_CREP_Classement()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_CREP_Classement(string __ref_parties, string __NomParties)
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
