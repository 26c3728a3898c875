/*
 * Holds four text values for one record as plain get/set properties over private fields; nothing
 * is validated, trimmed or converted, so each property returns the last string assigned, or null
 * if it was never set.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_DPE_2020_Amelioration_Tertiaire
    {
        private string _Composant;

        private string _Description;

        private string _ClefComposant;

        private string _A_Imprimer;

        public string Composant
        {
            get
            {
                return _Composant;
            }
            set
            {
                _Composant = value;
            }
        }

        public string Description
        {
            get
            {
                return _Description;
            }
            set
            {
                _Description = value;
            }
        }

        public string ClefComposant
        {
            get
            {
                return _ClefComposant;
            }
            set
            {
                _ClefComposant = value;
            }
        }

        /// <summary>
        /// A_Imprimer is a string rather than a bool, so callers must agree on the text they store;
        /// the class never interprets it.
        /// </summary>
        public string A_Imprimer
        {
            get
            {
                return _A_Imprimer;
            }
            set
            {
                _A_Imprimer = value;
            }
        }
    }
}
