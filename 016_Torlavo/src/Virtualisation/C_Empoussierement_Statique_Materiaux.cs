/*
 * Holds one record as two strings, a reference and a name, both null until they are assigned
 * through their properties.
 */
namespace Torlavo.Virtualisation
{
    public class C_Empoussierement_Statique_Materiaux
    {
        private string _ref_parties, _NomParties;

        public string ref_parties { get { return _ref_parties; } set { _ref_parties = value; } }
        public string NomParties { get { return _NomParties; } set { _NomParties = value; } }
    }
}
