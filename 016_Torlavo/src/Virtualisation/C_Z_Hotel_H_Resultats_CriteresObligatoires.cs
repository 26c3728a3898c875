/*
 * Holds the same criterion and one-to-five-star text values as
 * C_Z_Hotel_H_Resultats_CriteresCarte, plus two conclusion texts. All of them are private string
 * fields passed through unchanged by public properties. The two classes share no base type, so
 * code that handles both must treat them separately.
 */
namespace Torlavo.Virtualisation
{
   	public class C_Z_Hotel_H_Resultats_CriteresObligatoires
	{
		private string _Critere;
		private string _Une_Etoile;
		private string _Deux_Etoiles;
		private string _Trois_Etoiles;
		private string _Quatre_Etoiles;
		private string _Cinq_Etoiles;
		/// <summary>
		/// Conclusion_1 and Conclusion_2 are the only members with no counterpart in
		/// C_Z_Hotel_H_Resultats_CriteresCarte. They are set independently, and nothing here
		/// derives them from the star values.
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

		  // CLASS Z_Hotel_H_Resultats_CriteresObligatoires - FIN
   }
}
