/*
 * Shares one static list of C_Elec_distrib across the program, created the first time Elec_distrib
 * is read.
 */
using System.Collections.Generic;
using System.Data.SQLite;
using Torlavo.StandardBDD;

namespace Torlavo.Virtualisation
{
	class Liste_Elec_distrib
	{
		private static List<C_Elec_distrib> _Elec_distrib;

		public Liste_Elec_distrib()
		{
		}

		/// <summary>
		/// Resets the field to a new empty list, discarding its contents.
		/// </summary>
		public static void Creer_Liste_Elec_distrib()
		{
			// On l'inscrit dans la classe
			_Elec_distrib = new List<C_Elec_distrib>();
		}

		public static List<C_Elec_distrib> Elec_distrib
		{
			get 
			{
				if (_Elec_distrib == null)
				{
					Creer_Liste_Elec_distrib();
				}
				return _Elec_distrib; 
			}
			set { _Elec_distrib = value; }
		}

		/// <summary>
		/// Returns the raw field, null before any creation or assignment.
		/// </summary>
		public static List<C_Elec_distrib> Elec_distrib_SansCreation
		{
			get { return _Elec_distrib; }
			set { _Elec_distrib = value; }
		}
	}
}
