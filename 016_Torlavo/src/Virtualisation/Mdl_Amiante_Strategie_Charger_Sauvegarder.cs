/*
 * Provides save and load entry points for two record groups, components and annexes, keyed by a
 * database folder path and name. All four bodies are empty, so calls have no effect and need no
 * order.
 */
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Virtualisation
{
	public class Mdl_Amiante_Strategie_Charger_Sauvegarder
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Sauvegarder_Amiante_Strategie_Composants(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Sauvegarder_Amiante_Strategie_Annexes(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Charger_Amiante_Strategie_Composants(string chemin_base_donnees, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Charger_Amiante_Strategie_Annexes(string chemin_base_donnees, string base_de_donnee)
		{
		}
	}
}
