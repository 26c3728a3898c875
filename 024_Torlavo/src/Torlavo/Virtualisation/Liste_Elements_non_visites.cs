/*
 * Holds one shared static list of C_Elements_non_visites, created on the first read of
 * Elements_non_visites; it is separate from the Amiante and Termite lists of the same type.
 */
using System.Collections.Generic;
using System.Data.SQLite;
using Torlavo.StandardBDD;

namespace Torlavo.Virtualisation
{
	class Liste_Elements_non_visites
	{
		private static List<C_Elements_non_visites> _Elements_non_visites;

		public Liste_Elements_non_visites()
		{
		}

		/// <summary>
		/// Installs a new empty list, dropping any existing items.
		/// </summary>
		public static void Creer_Liste_Elements_non_visites()
		{
			// On l'inscrit dans la classe
			_Elements_non_visites = new List<C_Elements_non_visites>();
		}

		public static List<C_Elements_non_visites> Elements_non_visites
		{
			get 
			{
				if (_Elements_non_visites == null)
				{
					Creer_Liste_Elements_non_visites();
				}
				return _Elements_non_visites; 
			}
			set { _Elements_non_visites = value; }
		}

		/// <summary>
		/// Skips lazy creation, so the result can be null.
		/// </summary>
		public static List<C_Elements_non_visites> Elements_non_visites_SansCreation
		{
			get { return _Elements_non_visites; }
			set { _Elements_non_visites = value; }
		}
	}
}
