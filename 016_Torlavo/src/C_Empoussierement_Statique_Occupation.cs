/*
 * Holds two strings, ref_parties and NomParties, in a mutable record. The empty constructor leaves
 * both null, so readers see null until a caller assigns each value through its property.
 */
using Torlavo.Classes_base_de_donnees;
using System.Diagnostics.Eventing.Reader;

namespace Torlavo
{
    namespace Virtualisation
    {
        #region Empoussierement_Statique_Occupation
        public class C_Empoussierement_Statique_Occupation
        {

            /// <summary>
            /// Backing fields, written only by the property setters below.
            /// </summary>
            string _ref_parties;
            string _NomParties;
            public C_Empoussierement_Statique_Occupation()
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
