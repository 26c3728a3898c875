/*
 * Holds two settable strings, ref_parties and NomParties, as a simple record.
 */
namespace Torlavo.Virtualisation
{
    public class C_EP_Commentaires
    {
        private string _ref_parties;
        private string _NomParties;
        /// <summary>
        /// The parameterless constructor leaves both properties null.
        /// </summary>
        public C_EP_Commentaires()
        {
        }
        public C_EP_Commentaires(string __ref_parties, string __NomParties)
        {
        }

        public string ref_parties { get; set; }

        public string NomParties { get; set; }
    }
}
