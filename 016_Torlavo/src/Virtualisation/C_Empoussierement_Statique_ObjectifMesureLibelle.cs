/*
 * Holds one record as four strings: a reference, a letters value, a category name and a name. Each
 * string is kept in a private backing field and stays null until it is assigned.
 */
namespace Torlavo.Virtualisation
{
    public class C_Empoussierement_Statique_ObjectifMesureLibelle
    {
        private string _ref_parties, _NomLettres, _NomCategories, _NomParties;

        public string ref_parties { get { return _ref_parties; } set { _ref_parties = value; } }
        public string NomLettres { get { return _NomLettres; } set { _NomLettres = value; } }
        public string NomCategories { get { return _NomCategories; } set { _NomCategories = value; } }
        public string NomParties { get { return _NomParties; } set { _NomParties = value; } }
    }
}
