/*
 * Holds two strings, ref_parties and NomParties, as a plain mutable record. Both constructors
 * leave the fields null, so the values exist only once the property setters have been called.
 */
using Torlavo.Classes_base_de_donnees;
using System.Diagnostics.Eventing.Reader;

namespace Torlavo
{
    namespace Virtualisation
    {
        #region Amiante_liste_Travaux
        public class C_Amiante_liste_travaux
        {
            /// <summary>
            /// Private backing fields, reached only through the public properties below.
            /// </summary>
            string _ref_parties;
            string _NomParties;
            public C_Amiante_liste_travaux()
            {

            }
            public C_Amiante_liste_travaux(string __ref_parties, string __NomParties)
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
