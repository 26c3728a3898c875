using Torlavo.Outils_VB;
using System.Collections.Generic;
using System.Data.SqlClient;

namespace Torlavo.Virtualisation
{
	/// <summary>
	/// A door type entry: a room reference paired with a display name. Both stay null when built
	/// with the empty constructor.
	/// </summary>
	public class C_General_Type_Portes
	{
		private string _refPieces;
		private string _Nom;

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

		// ============== CONSTRUCTEURS =================

		public C_General_Type_Portes()
		{ }

		/// <summary>
		/// Stores both values exactly as given, with no check for null or empty text.
		/// </summary>
		public C_General_Type_Portes(string __refPieces, string __Nom)
		{
			_refPieces = __refPieces;
			_Nom = __Nom;
		}



	}

	/// <summary>
	/// One shared list of door types for the whole process. Both properties read and write the same
	/// field.
	/// </summary>
	public class Liste_General_Type_Portes
	{
		// --- 1) STOCKAGE STATIQUE ---
		private static List<C_General_Type_Portes> _General_Type_Portes;

		// --- 2) CONSTRUCTEUR STATIQUE ---
		//     Exécuté avant toute utilisation de la classe, idéal pour du code d’initialisation.
		static Liste_General_Type_Portes()
		{
		}

		// --- 3) MÉTHODE DE CRÉATION DE LISTE ---
		public static void Creer_Liste_General_Type_Portes()
		{
		}

		// --- 4) PROPRIÉTÉS STATIQUES ---
		public static List<C_General_Type_Portes> General_Type_Portes
		{
			get
			{
                // The null test is the only trigger for creation. Two threads reading at once can
                // both see null and both run creation.
                if (_General_Type_Portes == null)
                {
                    Creer_Liste_General_Type_Portes();
                }

                // Returns whatever the creation method left in the field.
                return _General_Type_Portes;
            }
			set
			{
				_General_Type_Portes = value;
			}
		}

		/// <summary>
		/// Variante : si tu récupères la liste *uniquement s'il ne faut pas la créer automatiquement*.
		/// </summary>
		public static List<C_General_Type_Portes> General_Type_Portes_SansCreation
		{
			get
			{
				// Ici on renvoie _General_Type_Portes sans forcer la création
				return _General_Type_Portes;
			}
			// Setting null here also resets the automatic creation done by General_Type_Portes.
			set
			{
				_General_Type_Portes = value;
			}
		}
	}
}
