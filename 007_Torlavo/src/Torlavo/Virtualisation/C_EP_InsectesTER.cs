/*
 * A plain data holder for two string values, ref_parties and NomParties. Each value sits in a
 * private field and is exposed through a read-write property, with no checks or conversion.
 */
using Torlavo.Virtualisation;


namespace Torlavo.Virtualisation
{
    public class C_EP_InsectesTER
    {

        #region EP_InsectesTER

        private  string _ref_parties;
        private  string _NomParties;



        #endregion



        #region Constructeurs
        public C_EP_InsectesTER()
        {
        }

      
        /// <summary>
        /// Copies both arguments straight into the fields, and null or empty strings are stored as
        /// given. The parameterless constructor leaves both fields null.
        /// </summary>
        public C_EP_InsectesTER(string __ref_parties, string __NomParties)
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
