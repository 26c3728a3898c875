/*
 * Holds a refPieces string and a Nom string, both settable after construction; the empty
 * constructor leaves them null.
 */
using System.Data.SQLite;
using Torlavo.StandardBDD;

namespace Torlavo.Virtualisation
{
	class C_Elec_commentaires_choix
	{

		private string _refPieces;
		private string _Nom;

		public C_Elec_commentaires_choix()
		{
		}

		/// <summary>
		/// Stores the two arguments unchanged, accepting null or empty values.
		/// </summary>
		public C_Elec_commentaires_choix(string __refPieces, string __Nom)
		{
			_refPieces = __refPieces;
			_Nom = __Nom;
		}

		public string refPieces
		{
			get { return _refPieces; }
			set { _refPieces = value; }
		}

		public string Nom
		{
			get { return _Nom; }
			set { _Nom = value; }
		}
	}
}
