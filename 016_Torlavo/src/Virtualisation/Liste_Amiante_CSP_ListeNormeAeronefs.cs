/*
 * Process-wide static list of classification entries with reset-in-place, create-on-read and raw
 * access, mirroring the other list holder classes.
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
	public class Liste_Amiante_CSP_ListeNormeAeronefs
	{
		private static List<C_Divers_Amiante_Classement_liste> _ListeNormeAeronefs;

		/// <summary>
		/// After this runs, the list is empty and non-null whatever its prior state, and both
		/// accessors report that state until entries are added.
		/// </summary>
		public static void Creer_ListeNormeAeronefs()
		{
			if (_ListeNormeAeronefs != null)
			{
				_ListeNormeAeronefs.Clear();
			}
			else
			{
				_ListeNormeAeronefs = new List<C_Divers_Amiante_Classement_liste>();
			}
		}

		public static List<C_Divers_Amiante_Classement_liste> ListeNormeAeronefs
		{
			get
			{
				if (_ListeNormeAeronefs == null)
				{
					Creer_ListeNormeAeronefs();
				}

				return _ListeNormeAeronefs;
			}
			set
			{
				_ListeNormeAeronefs = value;
			}
		}

		/// <summary>
		/// Both setters write the same field, so a list assigned here is also what
		/// ListeNormeAeronefs returns.
		/// </summary>
		public static List<C_Divers_Amiante_Classement_liste> ListeNormeAeronefs_SansCreation
		{
			get
			{
				return _ListeNormeAeronefs;
			}
			set
			{
				_ListeNormeAeronefs = value;
			}
		}
	}
}
