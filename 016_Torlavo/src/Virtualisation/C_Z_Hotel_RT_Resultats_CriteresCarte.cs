/*
 * Stores one row of strings, a Critere label and one value for each column from Une_Etoile to
 * Cinq_Etoiles, with no logic beyond holding them.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_Hotel_RT_Resultats_CriteresCarte
    {
		#region Variables
		private string _Critere;
		private string _Une_Etoile;
		private string _Deux_Etoiles;
		private string _Trois_Etoiles;
		private string _Quatre_Etoiles;
		private string _Cinq_Etoiles;
		#endregion

		#region Torlavo

		/// <summary>
		/// Accessors pass straight to the fields, so unset values stay null and nothing is checked
		/// or trimmed.
		/// </summary>
		public string Critere { get => _Critere; set => _Critere = value; }
		public string Une_Etoile { get => _Une_Etoile; set => _Une_Etoile = value; }
		public string Deux_Etoiles { get => _Deux_Etoiles; set => _Deux_Etoiles = value; }
		public string Trois_Etoiles { get => _Trois_Etoiles; set => _Trois_Etoiles = value; }
		public string Quatre_Etoiles { get => _Quatre_Etoiles; set => _Quatre_Etoiles = value; }
		public string Cinq_Etoiles { get => _Cinq_Etoiles; set => _Cinq_Etoiles = value; }


		#endregion
	}
}
