/*
 * Holds one pair of text values, ref_parties and NomParties, through properties whose getters
 * never return null.
 */
using System;

namespace Torlavo.Virtualisation
{
#pragma warning disable CS0169, CS0414
    public class C_CREP_Mesures
    {
        string _ref_parties;
        string _NomParties;
        public C_CREP_Mesures() { }
        /// <summary>
        /// Routes both arguments through the setters, so this constructor and the parameterless one
        /// differ only in what the fields start with.
        /// </summary>
        public C_CREP_Mesures(string __ref_parties, string __NomParties)
        {
            ref_parties     = __ref_parties;
            NomParties      = __NomParties;
        }
        public string ref_parties
        {
            get => _ref_parties ?? String.Empty;
            set => _ref_parties = value;
        }
        public string NomParties
        {
            get => _NomParties ?? String.Empty;
            set => _NomParties = value;
        }
    }
#pragma warning restore CS0169, CS0414
}
