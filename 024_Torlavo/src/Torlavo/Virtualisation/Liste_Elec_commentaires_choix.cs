/*
 * Keeps one static list of C_Elec_commentaires_choix shared by all callers, created lazily on
 * first read of the main property. Instances hold nothing of their own.
 */
using System.Collections.Generic;
using System.Data.SQLite;
using Torlavo.StandardBDD;

namespace Torlavo.Virtualisation
{
	class Liste_Elec_commentaires_choix
	{
		private static List<C_Elec_commentaires_choix> _Elec_commentaires_choix;

		public Liste_Elec_commentaires_choix()
		{
		}

		/// <summary>
		/// Always assigns a new empty list, so earlier entries are discarded.
		/// </summary>
		public static void Creer_Liste_Elec_commentaires_choix()
		{
			// On l'inscrit dans la classe
			_Elec_commentaires_choix = new List<C_Elec_commentaires_choix>();
		}

		/// <summary>
		/// Reading after a null assignment creates a fresh empty list instead of returning null.
		/// </summary>
		public static List<C_Elec_commentaires_choix> Elec_commentaires_choix
		{
			get 
			{
				if (_Elec_commentaires_choix == null)
				{
					Creer_Liste_Elec_commentaires_choix();
				}
				return _Elec_commentaires_choix; 
			}
			set { _Elec_commentaires_choix = value; }
		}

		/// <summary>
		/// Reads the field without creating it, so it may return null.
		/// </summary>
		public static List<C_Elec_commentaires_choix> Elec_commentaires_choix_SansCreation
		{
			get { return _Elec_commentaires_choix; }
			set { _Elec_commentaires_choix = value; }
		}
	}
}
