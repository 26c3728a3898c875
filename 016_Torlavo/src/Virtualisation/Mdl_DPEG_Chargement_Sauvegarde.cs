/*
 * Offers four load entry points for one record set and its sub-lists, keyed by database folder and
 * name. Only the general loader returns a value, constant true; the other three do nothing.
 */
using MySql.Data.MySqlClient;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Virtualisation
{
	public class Mdl_DPEG_Chargement_Sauvegarde
	{
		/// <summary>
		/// Returns true for any arguments, so callers that stop on false never stop here.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool Charger_DPEG_General(string chemin_base_de_donnee, string base_de_donnee)
		{
			return true;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Charger_DPEG_Non_Conformite(string chemin_base_de_donnee, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Charger_DPEG_Travaux(string chemin_base_de_donnee, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Charger_DPEG_Recommandations(string chemin_base_de_donnee, string base_de_donnee)
		{
		}
	}
}
