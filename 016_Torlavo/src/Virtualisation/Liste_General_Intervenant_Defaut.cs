/*
 * Holds one process-wide static list of default intervener records, which the
 * General_Intervenant_Defaut accessor creates on first read and
 * Creer_Liste_General_Intervenant_Defaut empties in place.
 */
using System.Collections.Generic;
using System.Data.Common;
using System.Data.SqlClient;
using System.Net.Http.Headers;
using System.Runtime.InteropServices.ComTypes;
using static Torlavo.VariableGlobals.Modulte_Liste_Des_Variables_Globales;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Virtualisation
{
	public class Liste_General_Intervenant_Defaut
	{
		private static List<C_General_Intervenant_Defaut> _General_Intervenant_Defaut;

		/// <summary>
		/// Clearing in place empties the list for every holder of an earlier reference.
		/// </summary>
		public static void Creer_Liste_General_Intervenant_Defaut()
		{
			if (_General_Intervenant_Defaut != null)
			{
				_General_Intervenant_Defaut.Clear();
			}
			else
			{
				_General_Intervenant_Defaut = new List<C_General_Intervenant_Defaut>();
			}
		}

		public static List<C_General_Intervenant_Defaut> General_Intervenant_Defaut
		{
			get
			{
				if (_General_Intervenant_Defaut == null)
				{
					Creer_Liste_General_Intervenant_Defaut();
				}

				return _General_Intervenant_Defaut;
			}
			set
			{
				_General_Intervenant_Defaut = value;
			}
		}

		/// <summary>
		/// Unlike General_Intervenant_Defaut, this never creates the list, so it returns null until
		/// one is built or assigned. Both setters write the same field.
		/// </summary>
		public static List<C_General_Intervenant_Defaut> General_Intervenant_Defaut_Sans_Creation
		{
			get
			{
				return _General_Intervenant_Defaut;
			}
			set
			{
				_General_Intervenant_Defaut = value;
			}
		}
	}

}
