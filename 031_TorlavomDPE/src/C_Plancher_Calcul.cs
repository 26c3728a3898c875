/*
 * Holds the values computed for one floor as plain properties over private fields, with no checks
 * or computation. Besides the adjoining-side, XML, ADEME_U, ADEME_U0, u_composant and u_structure
 * values that the wall class also has, it carries the integer Deux_S_sur_P.
 */
namespace Torlavo.mDPE
{
    class C_Plancher_Calcul
    {
        #region variables d'objet
        private double _Parroie_Donnant_Sur;
        private string _Parroie_Donnant_Sur_ADEME;

        private string _Valeur_de_codage_a_sauvegarder_xml;
        private double _u_composant;
        /// <summary>
        /// Being an int, Deux_S_sur_P cannot take a double directly: an explicit cast truncates, so
        /// 7.9 would be stored as 7, while Convert.ToInt32 rounds it to 8.
        /// </summary>
        private int _Deux_S_sur_P;
        private string _ADEME_U;
        private string _ADEME_U0;
        /// <summary>
        /// u_structure is a double here, as in the wall class, but a string in the ceiling class.
        /// </summary>
        private double _u_structure;
        #endregion variables d'objet
        #region propriétés d'objet
        public double Parroie_Donnant_Sur
        {
            get { return _Parroie_Donnant_Sur; }
            set { _Parroie_Donnant_Sur = value; }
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

        public double u_composant
        {
            get { return _u_composant; }
            set { _u_composant = value; }
        }

        public int Deux_S_sur_P
        {
            get { return _Deux_S_sur_P; }
            set { _Deux_S_sur_P = value; }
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

        public double u_structure
        {
            get { return _u_structure; }
            set { _u_structure = value; }
        }
        #endregion propriétés d'objet
    }
}
