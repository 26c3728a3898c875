/*
 * Holds three strings for one record (ref, type_pieces and Criteres) and exposes them as the
 * properties Ref, Type_Pieces and Criteres. Each property has a direct get and set with no
 * validation.
 */
using Torlavo.Virtualisation;


namespace Torlavo.Virtualisation
{
    public class C_Etat_Lieux_criteres
    {

        #region Etat_Lieux_criteres

        private  string _ref;
        private  string _type_pieces;
        private  string _Criteres;



        #endregion



        #region Constructeurs
        public C_Etat_Lieux_criteres()
        {
        }

      
        /// <summary>
        /// The parameter order is ref, type_pieces, Criteres, which differs from the order in which
        /// the properties are declared (Ref, Criteres, Type_Pieces). Callers must follow the
        /// parameter order: all three are strings, so a swap compiles silently.
        /// </summary>
        public C_Etat_Lieux_criteres(string __ref, string __type_pieces, string __Criteres)
        {
            _ref = __ref;
            _type_pieces = __type_pieces;
            _Criteres = __Criteres;
        }



        #endregion

        #region Proprietes
        public string Ref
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
        /// <summary>
        /// Reads and writes _type_pieces, so Type_Pieces returns the second constructor argument
        /// until it is reset here.
        /// </summary>
        public string Type_Pieces
        {
            get
            {
                return _type_pieces;
            }
            set
            {
                _type_pieces = value;
            }
        }

        #endregion
    }
}
