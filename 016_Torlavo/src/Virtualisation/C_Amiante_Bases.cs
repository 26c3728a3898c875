/*
 * Static string predicates that decide whether an inspected-part label falls outside certain fixed
 * flocking labels held in Torlavo_Chaines_Fixes_et_Variables. They share no state, so they can be
 * called in any order. The first predicate gives the same result as the B and C tests combined,
 * plus one extra exclusion.
 */
using System;
using System.Data.Common;
using System.Net.Http.Headers;
using System.Runtime.InteropServices.ComTypes;
using Torlavo.Virtualisation;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using static Torlavo.VariableGlobals.Modulte_Liste_Des_Variables_Globales;
using static Modulte_GeneriqueFonctions;
using MySql.Data.MySqlClient;

namespace Torlavo.Virtualisation
{
	public class C_Amiante_Bases
	{
		private static bool Dossier_ChkNormeSpecifique_Bool()
		{
			return true;
		}

		public static string Amiante_liste_139_materiaux(string _details_materiaux, bool mode_avant_demolition, string data_mode_force)
		{
			return null;
		}

		/// <summary>
		/// True only when the label matches none of five excluded values: the two spray labels, the
		/// two Coincé labels and the fixed surface-range text. The comparison is ordinal and
		/// case-sensitive.
		/// </summary>
		public static bool Tester_Si_liste_Flocages_Calorif_FauxPlafond(string _string_Partie_inspectee)
		{
			// Replacing the constant by an empty string inside itself removes it entirely, so this
			// comparison is against the bare suffix, leading space included.
			return _string_Partie_inspectee != Torlavo_Chaines_Fixes_et_Variables.Divers_Flocage_3_Coincé_Non_Coincé && _string_Partie_inspectee != Strings.Replace(Torlavo_Chaines_Fixes_et_Variables.Divers_Flocage_3_Coincé_Non_Coincé, Torlavo_Chaines_Fixes_et_Variables.Divers_Flocage_3_Coincé_Non_Coincé, "", 1, -1, CompareMethod.Binary) + " (Coincé dans le Flocage)" && _string_Partie_inspectee != "Surface Projetée > 3 m² et < 10 m²" && _string_Partie_inspectee != Torlavo_Chaines_Fixes_et_Variables.Divers_Flocage_1_Pulverisation && _string_Partie_inspectee != Torlavo_Chaines_Fixes_et_Variables.Divers_Flocage_2_Projection;
		}

		public static bool Tester_Si_liste_B(string _string_Partie_inspectee)
		{
			return _string_Partie_inspectee != Torlavo_Chaines_Fixes_et_Variables.Divers_Flocage_3_Coincé_Non_Coincé && _string_Partie_inspectee != Strings.Replace(Torlavo_Chaines_Fixes_et_Variables.Divers_Flocage_3_Coincé_Non_Coincé, Torlavo_Chaines_Fixes_et_Variables.Divers_Flocage_3_Coincé_Non_Coincé, "", 1, -1, CompareMethod.Binary) + " (Coincé dans le Flocage)";
		}

		public static bool Tester_Si_liste_C(string _string_Partie_inspectee)
		{
			return _string_Partie_inspectee != Torlavo_Chaines_Fixes_et_Variables.Divers_Flocage_1_Pulverisation && _string_Partie_inspectee != Torlavo_Chaines_Fixes_et_Variables.Divers_Flocage_2_Projection;
		}

		public static string Filtre_test_liste_B_C(string _string_Partie_inspectee)
		{
			return _string_Partie_inspectee;
		}
	}
}
