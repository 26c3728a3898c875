/*
 * Stores five settings as strings behind plain get/set properties over private fields. Nothing is
 * parsed or validated, so flags and the cost value are held as text exactly as assigned, and unset
 * values stay null.
 */
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public class C_Z_HomeInspection_General
    {
        /// <summary>
        /// Kept as text; callers that need a number have to parse it.
        /// </summary>
        public string Txt_Cout_Global { get => _Txt_Cout_Global; set => _Txt_Cout_Global = value; }
        public string Chk_Cout_Global_Manuel { get => _Chk_Cout_Global_Manuel; set => _Chk_Cout_Global_Manuel = value; }
        public string afficher_les_4PT { get => _afficher_les_4PT; set => _afficher_les_4PT = value; }
        public string afficher_les_WindMit { get => _afficher_les_WindMit; set => _afficher_les_WindMit = value; }
        public string trie_manuel_Commentaires { get => _trie_manuel_Commentaires; set => _trie_manuel_Commentaires = value; }

        private string _Txt_Cout_Global;
        private string _Chk_Cout_Global_Manuel;
        private string _afficher_les_4PT;
        private string _afficher_les_WindMit;
        private string _trie_manuel_Commentaires;

    }
}
