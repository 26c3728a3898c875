/*
 * Keeps a ref_parties string and a NomParties string per instance and returns them unchanged. It
 * has the same two members as the other C_EP_ classes here.
 */
using Torlavo.Virtualisation;


namespace Torlavo.Virtualisation
{
    public class C_EP_Sondages
    {

        #region EP_Sondages

        private  string _ref_parties;
        private  string _NomParties;



        #endregion



        #region Constructeurs
        public C_EP_Sondages()
        {
        }

      
        /// <summary>
        /// Sets both fields in one step, so an instance built here holds both values exactly as
        /// passed, null included.
        /// </summary>
        public C_EP_Sondages(string __ref_parties, string __NomParties)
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
