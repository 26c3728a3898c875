/*
 * Holds three strings, ref_parties, NomParties and ref_zone, as public read-write auto-properties
 * that start as null. It is the only class here with a third value, and its second constructor
 * takes three strings in the order the properties are declared.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
    public class C_CREP_Partie_mesurees
    {
        private string _ref_parties;
        private string _NomParties;
        private string _ref_zone;
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_CREP_Partie_mesurees()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_CREP_Partie_mesurees(string __ref_parties, string __NomParties, string __ref_zone)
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

        /// <summary>
        /// Extra string beside the two it shares with the other CREP classes, null until set.
        /// </summary>
        public string ref_zone
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get; [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }
    }
}
