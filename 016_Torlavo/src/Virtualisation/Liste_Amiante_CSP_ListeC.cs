/*
 * Process-wide static list of classification entries with the same reset, lazy and raw accessors
 * as the other Liste_Amiante_CSP classes.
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
	public class Liste_Amiante_CSP_ListeC
	{
		private static List<C_Divers_Amiante_Classement_liste> _ListeC;

		public static void Creer_ListeC()
		{
			if (_ListeC != null)
			{
				_ListeC.Clear();
			}
			else
			{
				_ListeC = new List<C_Divers_Amiante_Classement_liste>();
			}
		}

		public static List<C_Divers_Amiante_Classement_liste> ListeC
		{
			get
			{
				if (_ListeC == null)
				{
					Creer_ListeC();
				}

				return _ListeC;
			}
			// Assigning null is accepted: the next read of ListeC then creates a fresh empty list,
			// while ListeC_SansCreation keeps returning null.
			set
			{
				_ListeC = value;
			}
		}

		public static List<C_Divers_Amiante_Classement_liste> ListeC_SansCreation
		{
			get
			{
				return _ListeC;
			}
			set
			{
				_ListeC = value;
			}
		}
	}
}
