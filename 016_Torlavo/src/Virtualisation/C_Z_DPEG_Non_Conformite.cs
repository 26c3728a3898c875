/*
 * Holds one string in Valeur; the setter stores any value unchanged, null or empty included.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_DPEG_Non_Conformite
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
    }
}
