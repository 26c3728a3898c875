/*
 * Holds one static list of classification entries for the whole process; since all members are
 * static, every caller shares it and there is no per-instance copy.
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
	public class Liste_Amiante_CSP_ListeNormeFERROVIAIRE
	{
		private static List<C_Divers_Amiante_Classement_liste> _ListeNormeFERROVIAIRE;

		public static void Creer_ListeNormeFERROVIAIRE()
		{
			if (_ListeNormeFERROVIAIRE != null)
			{
				_ListeNormeFERROVIAIRE.Clear();
			}
			else
			{
				_ListeNormeFERROVIAIRE = new List<C_Divers_Amiante_Classement_liste>();
			}
		}

		/// <summary>
		/// Creates the list through Creer_ListeNormeFERROVIAIRE when the field is null, so callers
		/// can add entries without a prior setup call.
		/// </summary>
		public static List<C_Divers_Amiante_Classement_liste> ListeNormeFERROVIAIRE
		{
			get
			{
				if (_ListeNormeFERROVIAIRE == null)
				{
					Creer_ListeNormeFERROVIAIRE();
				}

				return _ListeNormeFERROVIAIRE;
			}
			set
			{
				_ListeNormeFERROVIAIRE = value;
			}
		}

		/// <summary>
		/// Raw view of the field: null until created or assigned.
		/// </summary>
		public static List<C_Divers_Amiante_Classement_liste> ListeNormeFERROVIAIRE_SansCreation
		{
			get
			{
				return _ListeNormeFERROVIAIRE;
			}
			set
			{
				_ListeNormeFERROVIAIRE = value;
			}
		}
	}
}
