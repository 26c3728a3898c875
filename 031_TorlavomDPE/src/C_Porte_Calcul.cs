/*
 * Holds the values computed for one door as plain properties over private fields, with no checks
 * or computation. It keeps the adjoining side as a double and as a string, a string for saving to
 * XML, u_composant, and a Surface_sud_equivalente double that none of the other element classes
 * carry.
 */
using System.Windows.Forms;


namespace Torlavo.mDPE
{
    class C_Porte_Calcul
    {
        #region variables d'objet
        private double _Parroie_Donnant_Sur;
        private double _Surface_sud_equivalente;
        
        private string _Valeur_de_codage_a_sauvegarder_xml;

        private double _u_composant;

        /// <summary>
        /// This string is set independently of the double in Parroie_Donnant_Sur, and the class
        /// does not derive one from the other.
        /// </summary>
        private string _Parroie_Donnant_Sur_ADEME;
        #endregion variables d'objet
        #region propriétés d'objet


        public double Parroie_Donnant_Sur
        {
            get { return _Parroie_Donnant_Sur; }
            set {_Parroie_Donnant_Sur = value; }
        }

        public double Surface_sud_equivalente
        {
            get { return _Surface_sud_equivalente; }
            set { _Surface_sud_equivalente = value; }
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


        public string Parroie_Donnant_Sur_ADEME
        {
            get { return _Parroie_Donnant_Sur_ADEME; }
            set { _Parroie_Donnant_Sur_ADEME = value; }
        }
        #endregion propriétés d'objet
    }
}
