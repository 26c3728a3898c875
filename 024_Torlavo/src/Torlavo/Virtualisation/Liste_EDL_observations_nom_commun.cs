/*
 * Shares one static list of C_EDL_observations_nom_commun across all callers, created on the first
 * read of the main property. Every member works on that one field, so creating an instance changes
 * nothing.
 */
using System.Collections.Generic;
using System.Data.SQLite;
using Torlavo.StandardBDD;

namespace Torlavo.Virtualisation
{
	class Liste_EDL_observations_nom_commun
	{
		private static List<C_EDL_observations_nom_commun> _EDL_observations_nom_commun;

		public Liste_EDL_observations_nom_commun()
		{
		}

		/// <summary>
		/// Overwrites the field with a new empty list, losing whatever it held before.
		/// </summary>
		public static void Creer_EDL_observations_nom_commun()
		{
			// On l'inscrit dans la classe
			_EDL_observations_nom_commun = new List<C_EDL_observations_nom_commun>();
		}

		/// <summary>
		/// If the field was set to null, the next read here builds a new empty list in its place.
		/// </summary>
		public static List<C_EDL_observations_nom_commun> EDL_observations_nom_commun
		{
			get 
			{
				if (_EDL_observations_nom_commun == null)
				{
					Creer_EDL_observations_nom_commun();
				}
				return _EDL_observations_nom_commun; 
			}
			set { _EDL_observations_nom_commun = value; }
		}

		/// <summary>
		/// Leaves the field untouched on read, so it yields null before any creation.
		/// </summary>
		public static List<C_EDL_observations_nom_commun> EDL_observations_nom_commun_SansCreation
		{
			get { return _EDL_observations_nom_commun; }
			set { _EDL_observations_nom_commun = value; }
		}
	}
}
