/*
 * Stores one row of strings with the same Critere and Une_Etoile to Cinq_Etoiles values as
 * C_Z_Hotel_RT_Resultats_CriteresCarte, plus two conclusion values, without deriving from that
 * class.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_Hotel_RT_Resultats_CriteresObligatoires
    {
		#region Variables
		private string _Critere;
		private string _Une_Etoile;
		private string _Deux_Etoiles;
		private string _Trois_Etoiles;
		private string _Quatre_Etoiles;
		private string _Cinq_Etoiles;
		private string _Conclusion_1;
		private string _Conclusion_2;
		#endregion

		#region Torlavo

		/// <summary>
		/// Properties map straight onto fields with no checks, so unset values read as null.
		/// </summary>
		public string Critere { get => _Critere; set => _Critere = value; }
		public string Une_Etoile { get => _Une_Etoile; set => _Une_Etoile = value; }
		public string Deux_Etoiles { get => _Deux_Etoiles; set => _Deux_Etoiles = value; }
		public string Trois_Etoiles { get => _Trois_Etoiles; set => _Trois_Etoiles = value; }
		public string Quatre_Etoiles { get => _Quatre_Etoiles; set => _Quatre_Etoiles = value; }
		public string Cinq_Etoiles { get => _Cinq_Etoiles; set => _Cinq_Etoiles = value; }
		/// <summary>
		/// The two conclusions are set independently of each other and of the column values.
		/// </summary>
		public string Conclusion_1 { get => _Conclusion_1; set => _Conclusion_1 = value; }
		public string Conclusion_2 { get => _Conclusion_2; set => _Conclusion_2 = value; }


		#endregion
	}
}
