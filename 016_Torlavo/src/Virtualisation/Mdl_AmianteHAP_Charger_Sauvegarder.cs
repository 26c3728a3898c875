/*
 * Declares paired static save and load entry points for seven groups of records, each taking a
 * database folder path and a database name. Every body is empty, so no call reads or writes
 * anything or shares state with another, and calls can come in any order.
 */
using MySql.Data.MySqlClient;
using System.Data.OleDb;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Virtualisation
{
	public class Mdl_AmianteHAP_Charger_Sauvegarder
	{
		/// <summary>
		/// NoInlining keeps each method as its own JIT call frame, so it keeps its name in stack
		/// traces and profilers. The same attribute is on every method in these files.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Sauvegarder_AmianteHAP_General(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Sauvegarder_AmianteHAP_Carottes(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Sauvegarder_AmianteHAP_Couches(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Sauvegarder_AmianteHAP_Annexes(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Sauvegarder_AmianteHAP_DocRemis(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Sauvegarder_AmianteHAP_EcartNorme(string chemin_base_donnees, string base_de_donnee)
		{
		}

		/// <summary>
		/// The matching load method is named Charger_AmianteHAP_PVAnalyses, with a trailing s, so
		/// search for both spellings when pairing save and load callers.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Sauvegarder_AmianteHAP_PVAnalyse(string chemin_base_donnees, string base_de_donnee)
		{
		}

		/// <summary>
		/// Load methods mirror the save methods group by group and take the same two arguments;
		/// like them, each returns without touching anything.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Charger_AmianteHAP_General(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Charger_AmianteHAP_Carottes(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Charger_AmianteHAP_Couches(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Charger_AmianteHAP_Annexes(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Charger_AmianteHAP_DocRemis(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Charger_AmianteHAP_EcartNorme(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Charger_AmianteHAP_PVAnalyses(string chemin_base_donnees, string base_de_donnee)
		{
		}
	}
}
