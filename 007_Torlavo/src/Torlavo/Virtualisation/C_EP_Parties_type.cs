/*
 * Holds a ref_parties string and a NomParties string with plain get/set access. No state is shared
 * between instances, and no call order is required.
 */
using Torlavo.Virtualisation;


namespace Torlavo.Virtualisation
{
    public class C_EP_Parties_type
    {

        #region EP_Parties_type

        private  string _ref_parties;
        private  string _NomParties;



        #endregion



        #region Constructeurs
        public C_EP_Parties_type()
        {
        }

      
        /// <summary>
        /// Stores the arguments unchanged, so a caller that passes null gets null back from the
        /// matching property.
        /// </summary>
        public C_EP_Parties_type(string __ref_parties, string __NomParties)
        {
            _ref_parties = __ref_parties;
            _NomParties = __NomParties;
        }



        #endregion

        #region Proprietes
        public string ref_parties
        {
            get
            {
                return _ref_parties;
            }
            set
            {  
                _ref_parties = value;
            }
        }
        /// <summary>
        /// Returns the backing field as is. It is null when the object came from the parameterless
        /// constructor and NomParties was never set.
        /// </summary>
        public string NomParties
        {
            get
            {
                return _NomParties;
            }
            set
            {
                _NomParties = value;
            }
        }
        #endregion
    }
}
