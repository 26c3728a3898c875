/*
 * Stores a shared static list of C_FrameElecGaz_Reperage, created the first time
 * Elec_Base_Recomandation is read; every caller works on that same list.
 */
using System.Collections.Generic;
using System.Data.SQLite;
using Torlavo.StandardBDD;

namespace Torlavo.Virtualisation
{
	class Liste_Elec_Base_Recomandation
	{
		private static List<C_FrameElecGaz_Reperage> _Elec_Base_Recomandation;

		public Liste_Elec_Base_Recomandation()
		{
		}

		/// <summary>
		/// Replaces the current list with an empty one, losing prior items.
		/// </summary>
		public static void Creer_Liste_Elec_Base_Recomandation()
		{
			// On l'inscrit dans la classe
			_Elec_Base_Recomandation = new List<C_FrameElecGaz_Reperage>();
		}

		/// <summary>
		/// Never returns null: a null field, unset or assigned, is replaced first.
		/// </summary>
		public static List<C_FrameElecGaz_Reperage> Elec_Base_Recomandation
		{
			get 
			{
				if (_Elec_Base_Recomandation == null)
				{
					Creer_Liste_Elec_Base_Recomandation();
				}
				return _Elec_Base_Recomandation; 
			}
			set { _Elec_Base_Recomandation = value; }
		}
	}
}
