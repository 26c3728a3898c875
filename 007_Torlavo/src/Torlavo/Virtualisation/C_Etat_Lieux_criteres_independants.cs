/*
 * Stores a ref string and a Criteres string. Unlike C_Etat_Lieux_criteres, it carries no
 * type_pieces value.
 */
using Torlavo.Virtualisation;


namespace Torlavo.Virtualisation
{
    public class C_Etat_Lieux_criteres_independants
    {

        #region Etat_Lieux_criteres_independants

        private  string _ref;
        private  string _Criteres;



        #endregion



        #region Constructeurs
        public C_Etat_Lieux_criteres_independants()
        {
        }

      
        /// <summary>
        /// Assigns both arguments unchanged, so null stays null.
        /// </summary>
        public C_Etat_Lieux_criteres_independants(string __ref, string __Criteres)
        {
            _ref = __ref;
            _Criteres = __Criteres;
        }



        #endregion

        #region Proprietes
        /// <summary>
        /// The @ prefix is required because ref is a C# keyword. C# callers must also write
        /// obj.@ref, while the member's compiled name is plain ref.
        /// </summary>
        public string @ref
        {
            get
            {
                return _ref;
            }
            set
            {  
                _ref = value;
            }
        }
        public string Criteres
        {
            get
            {
                return _Criteres;
            }
            set
            {
                _Criteres = value;
            }
        }
        #endregion
    }
}
