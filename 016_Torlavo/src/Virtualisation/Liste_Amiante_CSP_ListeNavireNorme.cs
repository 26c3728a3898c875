/*
 * Keeps one static, process-wide list of classification entries, with a reset method and accessors
 * that either create the list on demand or expose the field as is.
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
	public class Liste_Amiante_CSP_ListeNavireNorme
	{
		private static List<C_Divers_Amiante_Classement_liste> _ListeNavireNorme;

		/// <summary>
		/// Reuses the existing instance by clearing it, so the list object stays the same across
		/// resets; a new list is allocated only when the field is null.
		/// </summary>
		public static void Creer_ListeNavireNorme()
		{
			if (_ListeNavireNorme != null)
			{
				_ListeNavireNorme.Clear();
			}
			else
			{
				_ListeNavireNorme = new List<C_Divers_Amiante_Classement_liste>();
			}
		}

		public static List<C_Divers_Amiante_Classement_liste> ListeNavireNorme
		{
			get
			{
				if (_ListeNavireNorme == null)
				{
					Creer_ListeNavireNorme();
				}

				return _ListeNavireNorme;
			}
			set
			{
				_ListeNavireNorme = value;
			}
		}

		public static List<C_Divers_Amiante_Classement_liste> ListeNavireNorme_SansCreation
		{
			get
			{
				return _ListeNavireNorme;
			}
			set
			{
				_ListeNavireNorme = value;
			}
		}
	}
}
