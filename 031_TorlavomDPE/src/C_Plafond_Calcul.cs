/*
 * Holds the values computed for one ceiling, laid out like the wall class: plain properties over
 * private fields, with no validation, computation or links between fields. Values set are returned
 * unchanged until set again.
 */
using System.Windows.Forms;


namespace Torlavo.mDPE
{
    class C_Plafond_Calcul
    {
        #region variables d'objet
        /// <summary>
        /// Until a setter runs, the doubles read 0 and the strings read null.
        /// </summary>
        private double _Parroie_Donnant_Sur;
        private string _Parroie_Donnant_Sur_ADEME;

        private string _Valeur_de_codage_a_sauvegarder_xml;
        private string _ADEME_U;
        private string _ADEME_U0;
        private double _u_composant;
        /// <summary>
        /// u_structure is a string here while the wall and floor classes keep it as a double, so
        /// copying it between them needs an explicit parse or format.
        /// </summary>
        private string _u_structure;
        #endregion variables d'objet
        #region propriétés d'objet
        public double Parroie_Donnant_Sur
        {
            get { return _Parroie_Donnant_Sur; }
            set {_Parroie_Donnant_Sur = value; }
        }

        public string Parroie_Donnant_Sur_ADEME
        {
            get { return _Parroie_Donnant_Sur_ADEME; }
            set { _Parroie_Donnant_Sur_ADEME = value; }
        }

        public string Valeur_de_codage_a_sauvegarder_xml
        {
            get { return _Valeur_de_codage_a_sauvegarder_xml; }
            set { _Valeur_de_codage_a_sauvegarder_xml = value; }
        }

        

        public string ADEME_U
        {
            get { return _ADEME_U; }
            set { _ADEME_U = value; }
        }

        public string ADEME_U0
        {
            get { return _ADEME_U0; }
            set { _ADEME_U0 = value; }
        }

        public double u_composant
        {
            get { return _u_composant; }
            set { _u_composant = value; }
        }

        public string u_structure
        {
            get { return _u_structure; }
            set { _u_structure = value; }
        }
        #endregion propriétés d'objet
    }
}
