using Torlavo.Outils_VB;
using System.Collections.Generic;
using System.Data.SqlClient;

namespace Torlavo.Virtualisation
{
	/// <summary>
	/// A roof type entry: a room reference paired with a display name. Both stay null when built
	/// with the empty constructor.
	/// </summary>
	public class C_General_Type_toitures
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

		public C_General_Type_toitures()
		{ }

		/// <summary>
		/// Stores both values exactly as given, with no check for null or empty text.
		/// </summary>
		public C_General_Type_toitures(string __refPieces, string __Nom)
		{
			_refPieces = __refPieces;
			_Nom = __Nom;
		}



	}

	/// <summary>
	/// One shared list of roof types for the whole process. Its field is named
	/// _General_Type_Toiture, in the singular, unlike the properties.
	/// </summary>
	public class Liste_General_Type_toitures
	{
		// --- 1) STOCKAGE STATIQUE ---
		private static List<C_General_Type_toitures> _General_Type_Toiture;

		// --- 2) CONSTRUCTEUR STATIQUE ---
		//     Exécuté avant toute utilisation de la classe, idéal pour du code d’initialisation.
		static Liste_General_Type_toitures()
		{
		}

		// --- 3) MÉTHODE DE CRÉATION DE LISTE ---
		public static void Creer_Liste_General_Type_Toitures()
		{
		}

		// --- 4) PROPRIÉTÉS STATIQUES ---
		public static List<C_General_Type_toitures> General_Type_Toitures
		{
			get
			{
                // The null test is the only trigger for creation. An empty list that was assigned
                // stays empty.
                if (_General_Type_Toiture == null)
                {
                    Creer_Liste_General_Type_Toitures();

                }

                    // Returns whatever the creation method left in the field.
                    return _General_Type_Toiture;
            }
			set
			{
				_General_Type_Toiture = value;
			}
		}

		/// <summary>
		/// Variante : si tu récupères la liste *uniquement s'il ne faut pas la créer automatiquement*.
		/// </summary>
		public static List<C_General_Type_toitures> General_Type_Toitures_SansCreation
		{
			get
			{
				// Ici on renvoie _General_Type_Toiture sans forcer la création
				return _General_Type_Toiture;
			}
			// Setting null here also resets the automatic creation done by General_Type_Toitures.
			set
			{
				_General_Type_Toiture = value;
			}
		}
	}
}
