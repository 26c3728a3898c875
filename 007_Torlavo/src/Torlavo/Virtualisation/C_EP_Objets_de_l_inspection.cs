/*
 * Carries one ref_parties string and one NomParties string per instance. The class does nothing
 * beyond storing and returning these values, and it has the same two members as the other C_EP_
 * classes in this namespace.
 */
using Torlavo.Virtualisation;


namespace Torlavo.Virtualisation
{
    public class C_EP_Objets_de_l_inspection
    {

        #region EP_Objets_de_l_inspection

        private  string _ref_parties;
        private  string _NomParties;



        #endregion



        #region Constructeurs
        public C_EP_Objets_de_l_inspection()
        {
        }

      
        /// <summary>
        /// Assigns the arguments in parameter order, the first to ref_parties and the second to
        /// NomParties, without validation.
        /// </summary>
        public C_EP_Objets_de_l_inspection(string __ref_parties, string __NomParties)
        {
            _ref_parties = __ref_parties;
            _NomParties = __NomParties;
        }



        #endregion

        #region Proprietes
        /// <summary>
        /// The getter and setter use the backing field directly, so the getter returns exactly the
        /// last value set.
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
