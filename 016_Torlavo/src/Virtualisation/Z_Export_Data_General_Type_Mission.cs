/*
 * Holds three plain record types whose every value is a string, kept in a private field behind a
 * property that reads or writes it with no check or conversion. The first two types share a
 * Critere property and five properties from Une_Etoile through Cinq_Etoiles, and the first adds
 * two conclusion strings. The third pairs a @ref key with Data_1 and Data_2. No type here calls
 * another and nothing is computed, so properties may be set in any order, and one never set reads
 * as null.
 */
namespace Torlavo.Virtualisation
{
    //-----------------------------------------
    //Résultats des critères obligatoires
    //-----------------------------------------
    public class C_Z_Hotel_VRT_Resultats_CriteresObligatoires
    {
        /// <summary>
        /// Fields start as null, and setters store null or empty strings exactly as given, so code
        /// reading these rows has to handle both.
        /// </summary>
        private string _Critere;
        public string Critere
        {
            get { return _Critere; }
            set { _Critere = value; }
        }

        private string _Une_Etoile;
        public string Une_Etoile
        {
            get { return _Une_Etoile; }
            set { _Une_Etoile = value; }
        }

        private string _Deux_Etoiles;
        public string Deux_Etoiles
        {
            get { return _Deux_Etoiles; }
            set { _Deux_Etoiles = value; }
        }

        private string _Trois_Etoiles;

        public string Trois_Etoiles
        {
            get { return _Trois_Etoiles; }
            set { _Trois_Etoiles = value; }
        }
        private string _Quatre_Etoiles;

        public string Quatre_Etoiles
        {
            get { return _Quatre_Etoiles; }
            set { _Quatre_Etoiles = value; }
        }

        private string _Cinq_Etoiles;

        public string Cinq_Etoiles
        {
            get { return _Cinq_Etoiles; }
            set { _Cinq_Etoiles = value; }
        }

        /// <summary>
        /// Only this type carries the two conclusion values; C_Z_Hotel_VRT_Resultats_CriteresCarte
        /// ends at Cinq_Etoiles.
        /// </summary>
        private string _Conclusion_1;

        public string Conclusion_1
        {
            get { return _Conclusion_1; }
            set { _Conclusion_1 = value; }
        }

        private string _Conclusion_2;

        public string Conclusion_2
        {
            get { return _Conclusion_2; }
            set { _Conclusion_2 = value; }
        }
    }

    //-----------------------------------------
    //Résultats
    //-----------------------------------------

    public class C_Z_Hotel_VRT_Resultats_CriteresCarte
    {
        /// <summary>
        /// Same properties as C_Z_Hotel_VRT_Resultats_CriteresObligatoires up to Cinq_Etoiles, but
        /// the two types share no base type or interface, so one cannot be passed where the other
        /// is expected.
        /// </summary>
        private string _Critere;
        public string Critere
        {
            get { return _Critere; }
            set { _Critere = value; }
        }

        private string _Une_Etoile;
        public string Une_Etoile
        {
            get { return _Une_Etoile; }
            set { _Une_Etoile = value; }
        }

        private string _Deux_Etoiles;
        public string Deux_Etoiles
        {
            get { return _Deux_Etoiles; }
            set { _Deux_Etoiles = value; }
        }

        private string _Trois_Etoiles;

        public string Trois_Etoiles
        {
            get { return _Trois_Etoiles; }
            set { _Trois_Etoiles = value; }
        }
        private string _Quatre_Etoiles;

        public string Quatre_Etoiles
        {
            get { return _Quatre_Etoiles; }
            set { _Quatre_Etoiles = value; }
        }

        private string _Cinq_Etoiles;

        public string Cinq_Etoiles
        {
            get { return _Cinq_Etoiles; }
            set { _Cinq_Etoiles = value; }
        }
    }

    //-----------------------------------------
    //Type de mission
    //-----------------------------------------

    public class C_Z_Hotel_General_Type_Mission
    {
        private string _ref;
        public string @ref
        {
            get { return _ref; }
            set { _ref = value; }
        }

        private string _Data_1;
        public string Data_1
        {
            get { return _Data_1; }
            set { _Data_1 = value; }
        }

        private string _Data_2;
        public string Data_2
        {
            get { return _Data_2; }
            set { _Data_2 = value; }
        }
    }
}
