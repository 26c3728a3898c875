/*
 * Holds one record as three strings: a reference, a name and a parameter, each in a private
 * backing field and null until assigned.
 */
namespace Torlavo.Virtualisation
{
    public class C_Empoussierement_Operateur_Respiratoire
    {
        private string _ref_parties, _NomParties,_Parametre;

        public string ref_parties { get { return _ref_parties; } set { _ref_parties = value; } }
        public string NomParties { get { return _NomParties; } set { _NomParties = value; } }
        public string Parametre { get { return _Parametre; } set { _Parametre = value; } }
    }
}
