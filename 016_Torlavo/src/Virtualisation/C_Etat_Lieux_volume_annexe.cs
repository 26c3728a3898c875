/*
 * Holds one code and label pair; Liste_Etat_Lieux_volume_annexe creates four of these, whose
 * labels are fill fractions such as "1/4".
 */
namespace Torlavo.Virtualisation
{
    public class C_Etat_Lieux_volume_annexe
    {
        string _ref_parties;
        string _NomParties;

        public string ref_parties { get => _ref_parties; set => _ref_parties = value; }
        public string NomParties { get => _NomParties; set => _NomParties = value; }

        /// <summary>
        /// Leaves both values null.
        /// </summary>
        public C_Etat_Lieux_volume_annexe()
        {

        }

        public C_Etat_Lieux_volume_annexe(string __ref_parties, string __NomParties)
        {
            ref_parties = __ref_parties;
            NomParties = __NomParties;

        }


    }
}
