/*
 * Two data-holder classes each store one evaluation criterion as text, with one string for each
 * star level from one to five. The first class also adds two conclusion strings. Every property
 * just reads and writes its backing field without checks, so null or any text passes through
 * unchanged. Nothing is shared between instances.
 */
using System.Windows.Forms;
using System.Windows.Forms.DataVisualization.Charting;
using GemBox.Pdf;
using GemBox.Pdf.Content;
using GemBox.Pdf.Annotations;

namespace Torlavo.Virtualisation
{
    public class C_Z_Hotel_RL_Resultats_CriteresObligatoires
    {
        private string _Critere;     // critère d'évaluation
        /// <summary>
        /// Holds the text for the one-star level; the Deux through Cinq fields follow the same
        /// pattern for two to five stars.
        /// </summary>
        private string _Une_Etoile;
        private string _Deux_Etoiles;
        private string _Trois_Etoiles;
        private string _Quatre_Etoiles;
        private string _Cinq_Etoiles;
        /// <summary>
        /// Two separate conclusion texts exist only in this class, not in
        /// C_Z_Hotel_RL_Resultats_CriteresCarte.
        /// </summary>
        private string _Conclusion_1;
        private string _Conclusion_2;

        public string Critere
        {
            get { return _Critere; }
            set { _Critere = value; }
        }

        public string Une_Etoile
        {
            get { return _Une_Etoile; }
            set { _Une_Etoile = value; }
        }

        public string Deux_Etoiles
        {
            get { return _Deux_Etoiles; }
            set { _Deux_Etoiles = value; }
        }

        public string Trois_Etoiles
        {
            get { return _Trois_Etoiles; }
            set { _Trois_Etoiles = value; }
        }

        public string Quatre_Etoiles
        {
            get { return _Quatre_Etoiles; }
            set { _Quatre_Etoiles = value; }
        }

        public string Cinq_Etoiles
        {
            get { return _Cinq_Etoiles; }
            set { _Cinq_Etoiles = value; }
        }

        /// <summary>
        /// No default value is set, so Conclusion_1 and Conclusion_2 read as null until they are
        /// assigned.
        /// </summary>
        public string Conclusion_1
        {
            get { return _Conclusion_1; }
            set { _Conclusion_1 = value; }
        }

        public string Conclusion_2
        {
            get { return _Conclusion_2; }
            set { _Conclusion_2 = value; }
        }
    }

    /// <summary>
    /// Has the same criterion and five star-level fields as
    /// C_Z_Hotel_RL_Resultats_CriteresObligatoires, but no conclusions. The two types share no base
    /// class, so values must be copied field by field between them.
    /// </summary>
    public class C_Z_Hotel_RL_Resultats_CriteresCarte
    {
        private string _Critere;     // critère d'évaluation
        private string _Une_Etoile;
        private string _Deux_Etoiles;
        private string _Trois_Etoiles;
        private string _Quatre_Etoiles;
        private string _Cinq_Etoiles;

        public string Critere
        {
            get { return _Critere; }
            set { _Critere = value; }
        }

        public string Une_Etoile
        {
            get { return _Une_Etoile; }
            set { _Une_Etoile = value; }
        }

        public string Deux_Etoiles
        {
            get { return _Deux_Etoiles; }
            set { _Deux_Etoiles = value; }
        }

        public string Trois_Etoiles
        {
            get { return _Trois_Etoiles; }
            set { _Trois_Etoiles = value; }
        }

        public string Quatre_Etoiles
        {
            get { return _Quatre_Etoiles; }
            set { _Quatre_Etoiles = value; }
        }

        public string Cinq_Etoiles
        {
            get { return _Cinq_Etoiles; }
            set { _Cinq_Etoiles = value; }
        }
    }
}
