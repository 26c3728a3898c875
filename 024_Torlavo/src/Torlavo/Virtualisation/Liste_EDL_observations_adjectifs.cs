/*
 * Holds a single static list of C_EDL_observations_adjectifs that the whole program shares; the
 * main property creates it lazily on first read. Instances carry no state, since every member
 * works on the static field.
 */
using System.Collections.Generic;
using System.Data.SQLite;
using Torlavo.StandardBDD;

namespace Torlavo.Virtualisation
{
	class Liste_EDL_observations_adjectifs
	{
		private static List<C_EDL_observations_adjectifs> _EDL_observations_adjectifs;

		public Liste_EDL_observations_adjectifs()
		{
		}

		/// <summary>
		/// Always assigns a fresh empty list, so calling it again drops all current items.
		/// </summary>
		public static void Creer_EDL_observations_adjectifs()
		{
			// On l'inscrit dans la classe
			_EDL_observations_adjectifs = new List<C_EDL_observations_adjectifs>();
		}

		/// <summary>
		/// Setting null here does not stick for long: the next read of this getter sees null and
		/// creates a new empty list.
		/// </summary>
		public static List<C_EDL_observations_adjectifs> EDL_observations_adjectifs
		{
			get 
			{
				if (_EDL_observations_adjectifs == null)
				{
					Creer_EDL_observations_adjectifs();
				}
				return _EDL_observations_adjectifs; 
			}
			set { _EDL_observations_adjectifs = value; }
		}

		/// <summary>
		/// Returns null when nothing has been created or assigned yet.
		/// </summary>
		public static List<C_EDL_observations_adjectifs> EDL_observations_adjectifs_SansCreation
		{
			get { return _EDL_observations_adjectifs; }
			set { _EDL_observations_adjectifs = value; }
		}
	}
}
