/*
 * Holds two independent strings, Valeur and Reco_Importante. Each is a plain get/set over its own
 * private field, with no validation and no link between the two.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_DPEG_Recommandations
    {

        #region _Valeur 
        private string _Valeur;

        public string Valeur
        {

            get
            {
                return this._Valeur;
            }
            set
            {
                this._Valeur = value;
            }
        }

        #endregion

        #region _Reco_Importante 

        /// <summary>
        /// Set separately from Valeur; nothing here requires one to be filled when the other is.
        /// </summary>
        private string _Reco_Importante;

        public string Reco_Importante
        {

            get
            {
                return this._Reco_Importante;
            }
            set
            {
                this._Reco_Importante = value;
            }
        }

        #endregion
    }
}
