/*
 * Holds one shared static list of C_EDL_positions, created on the first read of EDL_positions; all
 * callers see the same instance.
 */
using System.Collections.Generic;
using System.Data.SQLite;
using Torlavo.StandardBDD;

namespace Torlavo.Virtualisation
{
	class Liste_EDL_positions
	{
		private static List<C_EDL_positions> _EDL_positions;

		public Liste_EDL_positions()
		{
		}

		/// <summary>
		/// Resets the shared list to a new empty one, dropping existing entries.
		/// </summary>
		public static void Creer_EDL_positions()
		{
			// On l'inscrit dans la classe
			_EDL_positions = new List<C_EDL_positions>();
		}

		public static List<C_EDL_positions> EDL_positions
		{
			get 
			{
				if (_EDL_positions == null)
				{
					Creer_EDL_positions();
				}
				return _EDL_positions; 
			}
			set { _EDL_positions = value; }
		}

		/// <summary>
		/// Returns null if the list was never created or assigned.
		/// </summary>
		public static List<C_EDL_positions> EDL_positions_SansCreation
		{
			get { return _EDL_positions; }
			set { _EDL_positions = value; }
		}
	}
}
