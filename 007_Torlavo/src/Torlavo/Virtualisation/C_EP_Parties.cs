/*
 * A simple two-field record: ref_parties and NomParties are stored as strings and read or replaced
 * through public properties, with nothing computed or checked.
 */
using Torlavo.Virtualisation;


namespace Torlavo.Virtualisation
{
    public class C_EP_Parties
    {

        #region EP_Parties

        private  string _ref_parties;
        private  string _NomParties;



        #endregion



        #region Constructeurs
        public C_EP_Parties()
        {
        }

      
        /// <summary>
        /// Both parameters are strings, so swapped arguments still compile. The first argument
        /// always lands in ref_parties and the second in NomParties.
        /// </summary>
        public C_EP_Parties(string __ref_parties, string __NomParties)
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
