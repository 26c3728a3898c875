/*
 * Holds one static list of classification entries shared by every caller, created on first read or
 * reset in place through Creer_ListeNavire.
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
	public class Liste_Amiante_CSP_ListeNavire
	{
		private static List<C_Divers_Amiante_Classement_liste> _ListeNavire;

		public static void Creer_ListeNavire()
		{
			if (_ListeNavire != null)
			{
				_ListeNavire.Clear();
			}
			else
			{
				_ListeNavire = new List<C_Divers_Amiante_Classement_liste>();
			}
		}

		public static List<C_Divers_Amiante_Classement_liste> ListeNavire
		{
			get
			{
				if (_ListeNavire == null)
				{
					Creer_ListeNavire();
				}

				return _ListeNavire;
			}
			// Replacing the list makes later reads return the new instance. Callers still holding
			// the old one keep it and see none of the later changes.
			set
			{
				_ListeNavire = value;
			}
		}

		public static List<C_Divers_Amiante_Classement_liste> ListeNavire_SansCreation
		{
			get
			{
				return _ListeNavire;
			}
			set
			{
				_ListeNavire = value;
			}
		}
	}
}
