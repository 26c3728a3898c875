/*
 * Holds one pair of text values, ref_parties and NomParties, whose getters return an empty string
 * when the stored value is null.
 */
using System;

namespace Torlavo.Virtualisation
{
#pragma warning disable CS0169, CS0414
    public class C_Amiante_liste_zones
    {
        string _ref_parties;
        string _NomParties;
        public C_Amiante_liste_zones() { }
        /// <summary>
        /// Both arguments pass through the setters unchanged, so a null argument reads back as an
        /// empty string.
        /// </summary>
        public C_Amiante_liste_zones(string __ref_parties, string __NomParties)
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
