/*
 * Keeps one static list of classification entries shared by all callers, with a reset method and
 * two accessors that differ only in whether a read may create the list.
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
	public class Liste_Amiante_Norme2008
	{
		private static List<C_Divers_Amiante_Classement_liste> _Norme2008;

		/// <summary>
		/// Clearing rather than reallocating keeps the same list object, so references taken
		/// earlier through Norme2008 stay live and become empty.
		/// </summary>
		public static void Creer_Norme2008()
		{
			if (_Norme2008 != null)
			{
				_Norme2008.Clear();
			}
			else
			{
				_Norme2008 = new List<C_Divers_Amiante_Classement_liste>();
			}
		}

		public static List<C_Divers_Amiante_Classement_liste> Norme2008
		{
			get
			{
				if (_Norme2008 == null)
				{
					Creer_Norme2008();
				}

				return _Norme2008;
			}
			set
			{
				_Norme2008 = value;
			}
		}

		public static List<C_Divers_Amiante_Classement_liste> Norme2008_SansCreation
		{
			get
			{
				return _Norme2008;
			}
			set
			{
				_Norme2008 = value;
			}
		}
	}
}
