/*
 * Defines two plain mutable records that hold only strings behind get/set properties; neither
 * class computes or validates anything and they share no base type, so the code that fills and
 * reads them decides what the values mean.
 */
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Carries the same six string properties as C_Z_Hotel_VV_Resultats_CriteresCarte plus
    /// Conclusion_1 and Conclusion_2; the two classes are not linked by inheritance, so a change to
    /// the shared properties must be copied by hand into the other class.
    /// </summary>
    public class C_Z_Hotel_VV_Resultats_CriteresObligatoires
    {
        /// <summary>
        /// Every backing field stays null until its setter runs, and setters store null or empty
        /// strings unchanged, so readers must handle null.
        /// </summary>
        private string _Critere;

        private string _Une_Etoile;

        private string _Deux_Etoiles;

        private string _Trois_Etoiles;

        private string _Quatre_Etoiles;

        private string _Cinq_Etoiles;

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
        /// Conclusion_1 and Conclusion_2 exist only on this class; code that treats both classes
        /// alike cannot rely on them.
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
    /// Same layout as the class above minus the two conclusion properties; its fields likewise
    /// start as null and keep any string exactly as given.
    /// </summary>
    public class C_Z_Hotel_VV_Resultats_CriteresCarte
    {
        private string _Critere;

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
