/*
 * Holds the same Critere and five star-level string values as C_Z_Hotel_C_Resultats_CriteresCarte,
 * plus two more strings, Conclusion_1 and Conclusion_2. The two classes declare no shared base
 * type, so an instance of one cannot be passed where the other is expected. Every property is a
 * plain pass-through to its field with no validation.
 */
using System.Data.SqlClient;
using System.Reflection.Emit;
using System.Resources;

namespace Torlavo.Virtualisation
{
    public class C_Z_Hotel_C_Resultats_CriteresObligatoires
    {
        string _Critere;
        string _Une_Etoile;
        string _Deux_Etoiles;
        string _Trois_Etoiles;
        string _Quatre_Etoiles;
        string _Cinq_Etoiles;
        /// <summary>
        /// Conclusion_1 and Conclusion_2 are independent fields, and nothing in the class derives
        /// them from the star values, so callers must set them explicitly or they stay null.
        /// </summary>
        string _Conclusion_1;
        string _Conclusion_2;
        public C_Z_Hotel_C_Resultats_CriteresObligatoires() { }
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
}
