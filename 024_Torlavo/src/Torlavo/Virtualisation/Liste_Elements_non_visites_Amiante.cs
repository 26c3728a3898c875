/*
 * Keeps its own static list of C_Elements_non_visites, distinct from the lists in
 * Liste_Elements_non_visites and Liste_Elements_non_visites_Termite, so items added here appear in
 * neither. It is created on the first read of the main property.
 */
using System.Collections.Generic;
using System.Data.SQLite;
using Torlavo.StandardBDD;

namespace Torlavo.Virtualisation
{
	class Liste_Elements_non_visites_Amiante
	{
		private static List<C_Elements_non_visites> _Elements_non_visites_amiante;

		public Liste_Elements_non_visites_Amiante()
		{
		}

		/// <summary>
		/// Replaces the field with an empty list, discarding what was there.
		/// </summary>
		public static void Creer_Liste_Elements_non_visites_amiante()
		{
			// On l'inscrit dans la classe
			_Elements_non_visites_amiante = new List<C_Elements_non_visites>();
		}

		/// <summary>
		/// A null field, unset or assigned null, is turned into a new empty list on read.
		/// </summary>
		public static List<C_Elements_non_visites> Elements_non_visites_amiante
		{
			get 
			{
				if (_Elements_non_visites_amiante == null)
				{
					Creer_Liste_Elements_non_visites_amiante();
				}
				return _Elements_non_visites_amiante; 
			}
			set { _Elements_non_visites_amiante = value; }
		}

		/// <summary>
		/// Returns the field without creating it, so null is possible.
		/// </summary>
		public static List<C_Elements_non_visites> Elements_non_visites_Amiante_SansCreation
		{
			get { return _Elements_non_visites_amiante; }
			set { _Elements_non_visites_amiante = value; }
		}
	}
}
