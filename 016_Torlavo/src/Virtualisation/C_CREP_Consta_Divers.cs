/*
 * Models one entry as two strings, ref_parties and NomParties, exposed as public auto-properties
 * that any caller may read or overwrite. Its constructors and accessors all carry NoInlining,
 * which stops the JIT from folding them into callers.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
    public class C_CREP_Consta_Divers
    {
        private string _ref_parties;
        private string _NomParties;
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_CREP_Consta_Divers()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_CREP_Consta_Divers(string __ref_parties, string __NomParties)
        {
        }

        public string ref_parties
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get; [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        /// <summary>
        /// Starts as null, and only its setter changes it.
        /// </summary>
        public string NomParties
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get; [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }
    }
}
