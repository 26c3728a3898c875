/*
 * Holds one row of string values with the same Critere and Une_Etoile through Cinq_Etoiles columns
 * as C_Z_Hotel_M_Resultats_CriteresCarte, plus Conclusion_1 and Conclusion_2.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_Hotel_M_Resultats_CriteresObligatoires
    {
        private string _Critere;
        private string _Une_Etoile;
        private string _Deux_Etoiles;
        private string _Trois_Etoiles;
        private string _Quatre_Etoiles;
        private string _Cinq_Etoiles;
        /// <summary>
        /// These two fields are what this class adds beyond C_Z_Hotel_M_Resultats_CriteresCarte.
        /// The two classes share no base type, so code filling both must set each property
        /// separately.
        /// </summary>
        private string _Conclusion_1;
        private string _Conclusion_2;

        /// <summary>
        /// Every property is a direct get/set over its backing field, without trimming or null
        /// checks, so an unset value stays null.
        /// </summary>
        public string Critere { get => _Critere; set => _Critere = value; }
        public string Une_Etoile { get => _Une_Etoile; set => _Une_Etoile = value; }
        public string Deux_Etoiles { get => _Deux_Etoiles; set => _Deux_Etoiles = value; }
        public string Trois_Etoiles { get => _Trois_Etoiles; set => _Trois_Etoiles = value; }
        public string Quatre_Etoiles { get => _Quatre_Etoiles; set => _Quatre_Etoiles = value; }
        public string Cinq_Etoiles { get => _Cinq_Etoiles; set => _Cinq_Etoiles = value; }
        public string Conclusion_1 { get => _Conclusion_1; set => _Conclusion_1 = value; }
        public string Conclusion_2 { get => _Conclusion_2; set => _Conclusion_2 = value; }
    }

}
