/*
 * Holds ref_parties and NomParties as public string auto-properties, null until assigned. It
 * offers three constructors taking none, one or two strings, so a call with one string binds to
 * the overload whose parameter is named element.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
    public class C_CREP_Degradation_nature
    {
        private string _ref_parties;
        private string _NomParties;
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_CREP_Degradation_nature()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_CREP_Degradation_nature(string element)
        {
        }

        /// <summary>
        /// Two-string overload, in the same shape that C_CREP_Classement and the similar classes
        /// use.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_CREP_Degradation_nature(string __ref_parties, string __NomParties)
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
