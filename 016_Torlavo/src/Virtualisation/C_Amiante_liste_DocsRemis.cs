/*
 * Holds one row of three text values, ref_parties, NomParties and Remis, each readable and
 * writable through its own property.
 */
using System;

namespace Torlavo.Virtualisation
{
#pragma warning disable CS0169, CS0414
    public class C_Amiante_liste_DocsRemis
    {
        string _ref_parties;
        string _NomParties;
        string _Remis;
        public C_Amiante_liste_DocsRemis() { }
        /// <summary>
        /// Assigns through the properties, so a null argument is kept as null in the field but
        /// reads back later as an empty string.
        /// </summary>
        public C_Amiante_liste_DocsRemis(string __ref_parties, string __NomParties, string __Remis)
        {
            ref_parties     = __ref_parties;
            NomParties      = __NomParties;
            Remis           = __Remis;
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
        public string Remis
        {
            get => _Remis ?? String.Empty;
            set => _Remis = value;
        }
    }
#pragma warning restore CS0169, CS0414
}
