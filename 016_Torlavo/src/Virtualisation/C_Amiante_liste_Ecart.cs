/*
 * Holds one row of five text values, ref_parties, NomParties, Oui, Non and SO. They can be set
 * together through the constructor or one by one afterwards.
 */
using System;

namespace Torlavo.Virtualisation
{
#pragma warning disable CS0169, CS0414
    public class C_Amiante_liste_Ecart
    {
        string _ref_parties;
        string _NomParties;
        string _Oui;
        string _Non;
        string _SO;
        public C_Amiante_liste_Ecart() { }
        /// <summary>
        /// Arguments go through the property setters in declaration order, and none is checked, so
        /// null, empty or repeated values are all stored as given.
        /// </summary>
        public C_Amiante_liste_Ecart(string __ref_parties, string __NomParties, string __Oui, string __Non, string __SO)
        {
            ref_parties     = __ref_parties;
            NomParties      = __NomParties;
            Oui             = __Oui;
            Non             = __Non;
            SO              = __SO;
        }
        public string ref_parties
        {
            // Every getter in this class returns String.Empty in place of a null field, so callers
            // never receive null from these properties.
            get => _ref_parties ?? String.Empty;
            set => _ref_parties = value;
        }
        public string NomParties
        {
            get => _NomParties ?? String.Empty;
            set => _NomParties = value;
        }
        public string Oui
        {
            get => _Oui ?? String.Empty;
            set => _Oui = value;
        }
        public string Non
        {
            get => _Non ?? String.Empty;
            set => _Non = value;
        }
        public string SO
        {
            get => _SO ?? String.Empty;
            set => _SO = value;
        }
    }
#pragma warning restore CS0169, CS0414
}
