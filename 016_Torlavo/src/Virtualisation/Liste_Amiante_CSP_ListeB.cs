/*
 * Shares a single static list of classification entries across the whole process; ListeB creates
 * it on first read, while ListeB_SansCreation never does.
 */
using System.Collections.Generic;
using System.Data.Common;
using System.Data.SqlClient;
using System.Net.Http.Headers;
using System.Runtime.InteropServices.ComTypes;
using static Torlavo.VariableGlobals.Modulte_Liste_Des_Variables_Globales;
using static Modulte_GeneriqueFonctions;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Virtualisation
{
	public class Liste_Amiante_CSP_ListeB
	{
		private static List<C_Divers_Amiante_Classement_liste> _ListeB;

		public static void Creer_ListeB()
		{
			if (_ListeB != null)
			{
				_ListeB.Clear();
			}
			else
			{
				_ListeB = new List<C_Divers_Amiante_Classement_liste>();
			}
		}

		public static List<C_Divers_Amiante_Classement_liste> ListeB
		{
			get
			{
				if (_ListeB == null)
				{
					Creer_ListeB();
				}

				return _ListeB;
			}
			set
			{
				_ListeB = value;
			}
		}

		/// <summary>
		/// Returns null until Creer_ListeB, the ListeB getter or a setter has supplied a list.
		/// Assigning through either setter replaces the same field.
		/// </summary>
		public static List<C_Divers_Amiante_Classement_liste> ListeB_SansCreation
		{
			get
			{
				return _ListeB;
			}
			set
			{
				_ListeB = value;
			}
		}
	}
}
