/*
 * Keeps one process-wide list of classification entries in a static field, reached through a
 * lazily creating accessor, a raw accessor and a reset method.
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
	public class Liste_Amiante_CSP_ListeA
	{
		private static List<C_Divers_Amiante_Classement_liste> _ListeA;

		/// <summary>
		/// Clears in place when the list exists, so any reference a caller already holds is emptied
		/// too rather than left pointing at stale data.
		/// </summary>
		public static void Creer_ListeA()
		{
			if (_ListeA != null)
			{
				_ListeA.Clear();
			}
			else
			{
				_ListeA = new List<C_Divers_Amiante_Classement_liste>();
			}
		}

		public static List<C_Divers_Amiante_Classement_liste> ListeA
		{
			get
			{
				if (_ListeA == null)
				{
					Creer_ListeA();
				}

				return _ListeA;
			}
			set
			{
				_ListeA = value;
			}
		}

		public static List<C_Divers_Amiante_Classement_liste> ListeA_SansCreation
		{
			get
			{
				return _ListeA;
			}
			set
			{
				_ListeA = value;
			}
		}
	}
}
