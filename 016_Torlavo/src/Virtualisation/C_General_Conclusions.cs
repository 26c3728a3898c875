/*
 * Holds one code in ref_parties and one label in NomParties as a plain mutable record, with get
 * and set on both.
 */
namespace Torlavo.Virtualisation
{
    public class C_General_Conclusions
    {
        string _ref_parties;
        string _NomParties;

        public string ref_parties { get => _ref_parties; set => _ref_parties = value; }
        public string NomParties { get => _NomParties; set => _NomParties = value; }

        /// <summary>
        /// Leaves both values null until the properties are set.
        /// </summary>
        public C_General_Conclusions()
        {

        }

        public C_General_Conclusions(string __ref_parties, string __NomParties)
        {
            ref_parties = __ref_parties;
            NomParties = __NomParties;

        }


    }
}
