/*
 * Holds static save and load methods for a database folder path and a database name. Every body is
 * empty, so calls read and write nothing, share no state and need no particular order.
 */
using System.Collections.Generic;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
namespace Torlavo.Virtualisation
{
	public class Mdl_Gaz_Chargerment_Sauvegarde
	{
		public static void Sauvegarder_Gaz_Reperage(string chemin_base_de_donnee, string base_de_donnee)
		{
		}
		/// <summary>
		/// The list argument is never read or changed, so the caller's list keeps its contents, and
		/// passing null raises no error.
		/// </summary>
		public static void Sauvegarder_Gaz_Reperage_Bkup(string chemin_base_de_donnee, string base_de_donnee, List<C_Z_Gaz_Reperage> _C_Z_Gaz_Reperage)
		{
		}
		public static void Sauvegarder_Gaz_Appareil(string chemin_base_de_donnee, string base_de_donnee)
		{
		}
		public static void Sauvegarder_Gaz_General(string chemin_base_de_donnee, string base_de_donnee)
		{
		}
		public static void Charger_Gaz_Reperage(string chemin_base_de_donnee, string base_de_donnee)
		{
		}
		/// <summary>
		/// Both Charger_Gaz_General2 and Charger_Gaz_General return true unconditionally, so either
		/// one gives the caller the same success result.
		/// </summary>
		public static bool Charger_Gaz_General2(string chemin_base_de_donnee, string base_de_donnee)
		{
			return true;
		}
		public static bool Charger_Gaz_General(string chemin_base_de_donnee, string base_de_donnee)
		{
			return true;
		}
		public static void Charger_Gaz_Appareil(string chemin_base_de_donnee, string base_de_donnee)
		{
		}
	}
}
