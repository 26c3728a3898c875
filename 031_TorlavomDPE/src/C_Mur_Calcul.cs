/*
 * Holds the values computed for one wall, with each property reading and writing only its own
 * backing field and doing no checks or computation. The adjoining side is kept both as a double
 * and as a string, next to a string for saving to XML, two strings ADEME_U and ADEME_U0, and two
 * doubles u_composant and u_structure.
 */
using System.Windows.Forms;


namespace Torlavo.mDPE
{
    class C_Mur_Calcul
    {
        #region variables d'objet
        /// <summary>
        /// The double and its string twin in the next field are set separately, and nothing here
        /// keeps them in step.
        /// </summary>
        private double _Parroie_Donnant_Sur;
        private string _Parroie_Donnant_Sur_ADEME;

        private string _Valeur_de_codage_a_sauvegarder_xml;
        

        private string _ADEME_U;
        private string _ADEME_U0;

        private double _u_composant;
        private double _u_structure;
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

        public double u_structure
        {
            get { return _u_structure; }
            set { _u_structure = value; }
        }

        #endregion propriétés d'objet
    }
}
