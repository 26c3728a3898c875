/*
 * Holds one code and label pair as a plain mutable record; Liste_Etat_Lieux_type_annexe fills its
 * fixed list with these.
 */
namespace Torlavo.Virtualisation
{
    public class C_Etat_Lieux_type_annexe
    {
        string _ref_parties;
        string _NomParties;

        public string ref_parties { get => _ref_parties; set => _ref_parties = value; }
        public string NomParties { get => _NomParties; set => _NomParties = value; }

        /// <summary>
        /// Leaves both values null until they are set through the properties.
        /// </summary>
        public C_Etat_Lieux_type_annexe()
        {

        }

        public C_Etat_Lieux_type_annexe(string __ref_parties, string __NomParties)
        {
            ref_parties = __ref_parties;
            NomParties = __NomParties;

        }


    }
}
