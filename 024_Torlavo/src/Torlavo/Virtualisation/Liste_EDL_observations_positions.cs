/*
 * Keeps one static list of C_EDL_observations_positions visible to the whole program, created
 * lazily when the main property is first read. Instances own nothing; every member acts on the
 * shared field.
 */
using System.Collections.Generic;
using System.Data.SQLite;
using Torlavo.StandardBDD;

namespace Torlavo.Virtualisation
{
	class Liste_EDL_observations_positions
	{
		private static List<C_EDL_observations_positions> _EDL_observations_positions;

		public Liste_EDL_observations_positions()
		{
		}

		/// <summary>
		/// Each call installs a new empty list, discarding the previous contents.
		/// </summary>
		public static void Creer_EDL_observations_positions()
		{
			// On l'inscrit dans la classe
			_EDL_observations_positions = new List<C_EDL_observations_positions>();
		}

		/// <summary>
		/// Assigning null is allowed; the next get then recreates an empty list rather than
		/// returning null.
		/// </summary>
		public static List<C_EDL_observations_positions> EDL_observations_positions
		{
			get 
			{
				if (_EDL_observations_positions == null)
				{
					Creer_EDL_observations_positions();
				}
				return _EDL_observations_positions; 
			}
			set { _EDL_observations_positions = value; }
		}

		/// <summary>
		/// Does no creation, so readers must handle a null result.
		/// </summary>
		public static List<C_EDL_observations_positions> EDL_observations_positions_SansCreation
		{
			get { return _EDL_observations_positions; }
			set { _EDL_observations_positions = value; }
		}
	}
}
