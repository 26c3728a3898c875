/*
 * Pairs a component text with its comments, both starting as empty strings rather than null. The
 * copy constructor reads the source through its properties, so passing null throws
 * NullReferenceException.
 */
namespace Torlavo.Virtualisation
{
    public class C_Mold_Inspection_Composants
    {
        private string _Composants = "";
        private string _Commentaires = "";

        public C_Mold_Inspection_Composants() { }
        public C_Mold_Inspection_Composants(C_Mold_Inspection_Composants _composant)
        {
            this._Composants = _composant.Composants;
            this._Commentaires = _composant.Commentaires;
        }

        public string Composants
        {
            get { return _Composants; }
            set { _Composants = value; }
        }

        public string Commentaires
        {
            get { return _Commentaires; }
            set { _Commentaires = value; }
        }
    }
}
