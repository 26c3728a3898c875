/*
 * Stores two strings, ref_parties and NomParties, in a plain record whose properties read and
 * write private backing fields with no checking.
 */
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public class C_Hotel_Etat_RL
    {
        private string _ref_parties;
        public string ref_parties
        {
            get
            {
                return this._ref_parties;
            }
            set
            {
                this._ref_parties = value;
            }
        }
        private string _NomParties;
        public string NomParties
        {
            get
            {
                return this._NomParties;
            }
            set
            {
                this._NomParties = value;
            }
        }

        /// <summary>
        /// Leaves both fields null until the properties are assigned.
        /// </summary>
        public C_Hotel_Etat_RL() { }

        /// <summary>
        /// Assigns both arguments to the fields unchanged, null or empty included, without going
        /// through the setters.
        /// </summary>
        public C_Hotel_Etat_RL(string __ref_parties, string __NomParties)
        {
            this._ref_parties = __ref_parties;
            this._NomParties = __NomParties;
        }

    }
}
