/*
 * Holds a separate static list of C_Elements_non_visites, independent of the general and Amiante
 * lists of the same type, so changes here affect only this list. The main property creates it on
 * first read.
 */
using System.Collections.Generic;
using System.Data.SQLite;
using Torlavo.StandardBDD;

namespace Torlavo.Virtualisation
{
	class Liste_Elements_non_visites_Termite
	{
		private static List<C_Elements_non_visites> _Elements_non_visites_termite;

		public Liste_Elements_non_visites_Termite()
		{
		}

		/// <summary>
		/// Always assigns a fresh empty list, so earlier items are lost.
		/// </summary>
		public static void Creer_Liste_Elements_non_visites_termite()
		{
			// On l'inscrit dans la classe
			_Elements_non_visites_termite = new List<C_Elements_non_visites>();
		}

		/// <summary>
		/// If the field is null, a new empty list is created before it is returned.
		/// </summary>
		public static List<C_Elements_non_visites> Elements_non_visites_termite
		{
			get 
			{
				if (_Elements_non_visites_termite == null)
				{
					Creer_Liste_Elements_non_visites_termite();
				}
				return _Elements_non_visites_termite; 
			}
			set { _Elements_non_visites_termite = value; }
		}

		/// <summary>
		/// Reads the field directly and may therefore yield null.
		/// </summary>
		public static List<C_Elements_non_visites> Elements_non_visites_Termite_SansCreation
		{
			get { return _Elements_non_visites_termite; }
			set { _Elements_non_visites_termite = value; }
		}
	}
}
