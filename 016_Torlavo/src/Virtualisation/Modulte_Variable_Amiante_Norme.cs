/*
 * Sealed class marked StandardModule, the Visual Basic module attribute, so VB callers can use
 * Liste_Amiante_Norme without naming the class; it takes a boolean norm selector.
 */
using Torlavo.Virtualisation;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Collections.Generic;
using System.Data.Common;
using System.Data.SqlClient;
using static Torlavo.VariableGlobals.Modulte_Liste_Des_Variables_Globales;
using static Modulte_GeneriqueFonctions;
using MySql.Data.MySqlClient;

namespace Torlavo.Virtualisation
{
	[StandardModule]
	public sealed class Modulte_Variable_Amiante_Norme
	{
		public static List<C_Divers_Amiante_Classement_liste> Liste_Amiante_Norme(bool _Type_Norme)
		{
			return null;
		}
	}
}
