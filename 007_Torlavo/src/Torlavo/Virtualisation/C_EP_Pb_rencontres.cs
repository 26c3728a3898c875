/*
 * A mutable container for the pair ref_parties and NomParties. Each value is kept in its own
 * private string field and reached only through the matching public property.
 */
using Torlavo.Virtualisation;


namespace Torlavo.Virtualisation
{
    public class C_EP_Pb_rencontres
    {

        #region EP_Pb_rencontres

        private  string _ref_parties;
        private  string _NomParties;



        #endregion



        #region Constructeurs
        public C_EP_Pb_rencontres()
        {
        }

      
        /// <summary>
        /// The first argument goes to ref_parties and the second to NomParties, with no trimming,
        /// length check or null check.
        /// </summary>
        public C_EP_Pb_rencontres(string __ref_parties, string __NomParties)
        {
            _ref_parties = __ref_parties;
            _NomParties = __NomParties;
        }



        #endregion

        #region Proprietes
        /// <summary>
        /// The setter replaces the field with whatever value it receives, including null or an
        /// empty string.
        /// </summary>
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
