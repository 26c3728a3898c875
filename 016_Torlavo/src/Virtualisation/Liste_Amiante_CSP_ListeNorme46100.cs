/*
 * Stores a single static list of classification entries for the whole process.
 * ListeNorme46100_2019 never returns null, while the _SansCreation property can report that no
 * list was built yet.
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
	public class Liste_Amiante_CSP_ListeNorme46100
	{
		private static List<C_Divers_Amiante_Classement_liste> _ListeNorme46100_2019;

		public static void Creer_ListeNorme46100_2019()
		{
			if (_ListeNorme46100_2019 != null)
			{
				_ListeNorme46100_2019.Clear();
			}
			else
			{
				_ListeNorme46100_2019 = new List<C_Divers_Amiante_Classement_liste>();
			}
		}

		public static List<C_Divers_Amiante_Classement_liste> ListeNorme46100_2019
		{
			get
			{
				if (_ListeNorme46100_2019 == null)
				{
					Creer_ListeNorme46100_2019();
				}

				return _ListeNorme46100_2019;
			}
			set
			{
				_ListeNorme46100_2019 = value;
			}
		}

		/// <summary>
		/// Reading this returns null before any creation or assignment, which lets a caller test
		/// whether the list exists without building it.
		/// </summary>
		public static List<C_Divers_Amiante_Classement_liste> ListeNorme46100_2019_SansCreation
		{
			get
			{
				return _ListeNorme46100_2019;
			}
			set
			{
				_ListeNorme46100_2019 = value;
			}
		}
	}
}
