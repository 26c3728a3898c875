/*
 * Exposes save and load entry points for a user-defined module's free-form components, their data
 * and their annex documents, selected by module index plus database folder and name. All six
 * bodies are empty, so the index is never checked and no call has any effect.
 */
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Newtonsoft.Json;

namespace Torlavo.Virtualisation
{
	public class Mdl_DevModulesPerso_Chargement_Sauvegarde
	{
		/// <summary>
		/// _index_module is not range-checked; negative or out-of-range values are accepted and
		/// ignored like any other.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Sauvegarder_DevModulesPerso_Composants_Formulaire_Libre(int _index_module, string chemin_base_de_donnee, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Charger_DevModulesPerso_Composants_Formulaire_Libre(int _index_module, string chemin_base_de_donnee, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Charger_DevModulesPerso_Composants_Formulaire_Libre_DATA(int _index_module, string chemin_base_de_donnee, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Sauvegarder_DevModulesPerso_Composants_Formulaire_Libre_DATA(int _index_module, string chemin_base_de_donnee, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Sauvegarder_DevModulesPerso_Documents_Annexe(int _index_module, string chemin_base_de_donnee, string base_de_donnee)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Charger_DevModulesPerso_Documents_Annexe(int _index_module, string chemin_base_de_donnee, string base_de_donnee)
		{
		}
	}
}
