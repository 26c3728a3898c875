/*
 * Stores one ref_parties string and one NomParties string. An instance can be built empty and
 * filled through the setters, or filled at once by the two-argument constructor.
 */
using Torlavo.Virtualisation;


namespace Torlavo.Virtualisation
{
    public class C_EP_Parties_2
    {

        #region EP_Parties_2

        private  string _ref_parties;
        private  string _NomParties;



        #endregion



        #region Constructeurs
        /// <summary>
        /// Leaves both fields at their default of null until a setter or the other constructor
        /// assigns them.
        /// </summary>
        public C_EP_Parties_2()
        {
        }

      
        public C_EP_Parties_2(string __ref_parties, string __NomParties)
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
