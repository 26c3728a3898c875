/*
 * Holds two strings, ref_parties and NomParties, as a plain mutable record. Neither constructor
 * assigns a field, so both read as null until a caller sets them through the properties.
 */
using Torlavo.Classes_base_de_donnees;
using System.Diagnostics.Eventing.Reader;

namespace Torlavo
{
    namespace Virtualisation
    {
        #region SRU_Composants_divers
        public class C_SRU_Composants_divers
        {
            /// <summary>
            /// Backing fields; each is null until its property setter runs.
            /// </summary>
            string _ref_parties;
            string _NomParties;
            public C_SRU_Composants_divers()
            {

            }
            public C_SRU_Composants_divers(string __ref_parties, string __NomParties)
            {
            }
            public string ref_parties
            {
                get { return _ref_parties; }
                set { _ref_parties = value; }
            }
            public string NomParties
            {
                get { return _NomParties; }
                set { _NomParties = value; }
            }
        }
        #endregion

    }
}
