/*
 * Holds one code and label pair as a plain mutable record; Liste_Etat_Lieux_type_refus_siganture
 * builds its fixed list from these.
 */
namespace Torlavo.Virtualisation
{
    public class C_Etat_Lieux_type_refus_siganture
    {
        string _ref_parties;
        string _NomParties;

        public string ref_parties { get => _ref_parties; set => _ref_parties = value; }
        public string NomParties { get => _NomParties; set => _NomParties = value; }

        public C_Etat_Lieux_type_refus_siganture()
        {

        }

        /// <summary>
        /// Stores both arguments unchanged, with no check for null or empty text.
        /// </summary>
        public C_Etat_Lieux_type_refus_siganture(string __ref_parties, string __NomParties)
        {
            ref_parties = __ref_parties;
            NomParties = __NomParties;

        }


    }
}
