using Torlavo.Outils_VB;
using System.Collections.Generic;
using System.Data.SqlClient;

namespace Torlavo.Virtualisation
{
	/// <summary>
	/// Holds one list for the whole process, shared by every caller. It is filled on first read
	/// through General_Type_Plinthes or replaced through either setter.
	/// </summary>
	public class Liste_General_Type_Plinthes
	{
		// --- 1) STOCKAGE STATIQUE ---
		private static List<C_General_Type_Plinthes> _General_Type_Plinthes;

		// --- 2) CONSTRUCTEUR STATIQUE ---
		//     Exécuté avant toute utilisation de la classe, idéal pour du code d’initialisation.
		static Liste_General_Type_Plinthes()
		{
		}

		// --- 3) MÉTHODE DE CRÉATION DE LISTE ---
		public static void Creer_Liste_General_Type_plinthes()
		{
		}

		// --- 4) PROPRIÉTÉS STATIQUES ---
		public static List<C_General_Type_Plinthes> General_Type_Plinthes
		{
			get
			{
                // Creation runs only while the field is null. An assigned empty list counts as
                // filled and is returned as is.
                if (_General_Type_Plinthes == null)
                {
                    Creer_Liste_General_Type_plinthes();
                }

                // Returns whatever the creation method left in the field.
                return _General_Type_Plinthes;
            }
			set
			{
				// Replaces the shared list for all callers. Assigning null makes the next read run
				// creation again.
				_General_Type_Plinthes = value;
			}
		}

		/// <summary>
		/// Variante : si tu récupères la liste *uniquement s'il ne faut pas la créer automatiquement*.
		/// </summary>
		public static List<C_General_Type_Plinthes> General_Type_Plinthes_SansCreation
		{
			get
			{
				// Ici on renvoie _General_Type_Plinthes sans forcer la création
				return _General_Type_Plinthes;
			}
			set
			{
				_General_Type_Plinthes = value;
			}
		}
	}
}
