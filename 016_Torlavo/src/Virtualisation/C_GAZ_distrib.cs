/*
 * Holds one identifier and label pair; Liste_GAZ_distrib builds its two fixed entries from these
 * through the two-argument constructor.
 */
namespace Torlavo.Virtualisation
{
    public class C_GAZ_distrib
    {
        string _ref_parties;
        string _NomParties;

        public string ref_parties { get => _ref_parties; set => _ref_parties = value; }
        public string NomParties { get => _NomParties; set => _NomParties = value; }

        /// <summary>
        /// Both values stay null here.
        /// </summary>
        public C_GAZ_distrib()
        {

        }

        public C_GAZ_distrib(string __ref_parties, string __NomParties)
        {
            ref_parties = __ref_parties;
            NomParties = __NomParties;

        }


    }
}
