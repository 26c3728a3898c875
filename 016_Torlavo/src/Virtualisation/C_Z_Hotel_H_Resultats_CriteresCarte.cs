/*
 * Holds one criterion text and five text values named by star counts from one to five. Each is a
 * private string field exposed unchanged through a public get/set property, with no validation, so
 * unset values read null.
 */
namespace Torlavo.Virtualisation
{
	public class C_Z_Hotel_H_Resultats_CriteresCarte
	{
		#region Getteurs et Setteurs

		/// <summary>
		/// Critere is the only value not tied to a star count.
		/// </summary>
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
		#endregion
	}
}
