/*
 * One static list of classification entries shared across the process, emptied in place by
 * Creer_ListeNorme46102_2020 and created lazily by the main accessor.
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
using MySql.Data.MySqlClient;

namespace Torlavo.Virtualisation
{
	public class Liste_Amiante_CSP_ListeNorme46102
	{
		private static List<C_Divers_Amiante_Classement_liste> _ListeNorme46102_2020;

		/// <summary>
		/// Calling this before any read simply performs the lazy creation early.
		/// </summary>
		public static void Creer_ListeNorme46102_2020()
		{
			if (_ListeNorme46102_2020 != null)
			{
				_ListeNorme46102_2020.Clear();
			}
			else
			{
				_ListeNorme46102_2020 = new List<C_Divers_Amiante_Classement_liste>();
			}
		}

		public static List<C_Divers_Amiante_Classement_liste> ListeNorme46102_2020
		{
			// The null check runs on every read; once the field holds a list, it is returned
			// directly, whether empty or not.
			get
			{
				if (_ListeNorme46102_2020 == null)
				{
					Creer_ListeNorme46102_2020();
				}

				return _ListeNorme46102_2020;
			}
			set
			{
				_ListeNorme46102_2020 = value;
			}
		}

		public static List<C_Divers_Amiante_Classement_liste> ListeNorme46102_2020_SansCreation
		{
			get
			{
				return _ListeNorme46102_2020;
			}
			set
			{
				_ListeNorme46102_2020 = value;
			}
		}
	}
}
