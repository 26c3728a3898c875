/*
 * Holds four values under the specifique_ names, three strings and the bool
 * specifique_libelle_chk; each property is a plain field wrapper, and the strings start null and
 * the bool false until they are set.
 */
using Torlavo.Virtualisation;

namespace Torlavo.mDPE
{
    class C_valeur_u_composant_specifique
    {
        private string _specifique_u;
        private string _specifique_sav;
        private string _specifique_libelle;
        private bool _specifique_libelle_chk;

        public string specifique_u
        {
            get { return _specifique_u; }
            set { _specifique_u = value; }
        }

        public string specifique_sav
        {
            get { return _specifique_sav; }
            set { _specifique_sav = value; }
        }

        public string specifique_libelle
        {
            get { return _specifique_libelle; }
            set { _specifique_libelle = value; }
        }

        public bool specifique_libelle_chk
        {
            get { return _specifique_libelle_chk; }
            set { _specifique_libelle_chk = value; }
        }


    }
}
