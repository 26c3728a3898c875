/*
 * Keeps one list of C_EDL_nom_commun in a static field, so every caller shares and changes the
 * same list; reading EDL_nom_commun creates it on first use.
 */
using System.Collections.Generic;
using System.Data.SQLite;
using Torlavo.StandardBDD;

namespace Torlavo.Virtualisation
{
	class Liste_EDL_nom_commun
	{
		private static List<C_EDL_nom_commun> _EDL_nom_commun;

		public Liste_EDL_nom_commun()
		{
		}

		/// <summary>
		/// Replaces any existing list with a new empty one, discarding earlier entries.
		/// </summary>
		public static void Creer_EDL_nom_commun()
		{
			// On l'inscrit dans la classe
			_EDL_nom_commun = new List<C_EDL_nom_commun>();
		}

		public static List<C_EDL_nom_commun> EDL_nom_commun
		{
			get 
			{
				if (_EDL_nom_commun == null)
				{
					Creer_EDL_nom_commun();
				}
				return _EDL_nom_commun; 
			}
			set { _EDL_nom_commun = value; }
		}

		/// <summary>
		/// Returns the field as it is, null until created or assigned, so callers can test for the
		/// list without creating it.
		/// </summary>
		public static List<C_EDL_nom_commun> EDL_nom_commun_SansCreation
		{
			get { return _EDL_nom_commun; }
			set { _EDL_nom_commun = value; }
		}
	}
}
