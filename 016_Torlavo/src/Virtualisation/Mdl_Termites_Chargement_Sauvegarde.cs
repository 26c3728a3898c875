/*
 * Holds static load and save methods, each given a database folder path and a database name, plus
 * a lookup from a photo index to a C_Z_Parasitaire_Module. Every body is empty, so calls touch no
 * data, share no state and can run in any order.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
namespace Torlavo.Virtualisation
{
	public class Mdl_Termites_Chargement_Sauvegarde
	{
		public static void Charger_Parasitaires_Reperage(string chemin_base_donnees, string base_de_donnee)
		{
		}
		public static void Charger_Parasitaires_Annexes(string chemin_base_donnees, string base_de_donnee)
		{
		}
		public static void Charger_Parasitaires_General(string chemin_base_donnees, string base_de_donnee)
		{
		}
		public static void Charger_Parasitaires_non_vu(string chemin_base_donnees, string base_de_donnee)
		{
		}
		public static void Sauvegarde_Parasitaires_Liste_Reperage(string chemin_base_donnees, string base_de_donnees)
		{
		}
		public static void Sauvegarde_Parasitaires_Annexes(string chemin_base_donnees, string base_de_donnees)
		{
		}
		public static void Sauvegarde_Parasitaires_General(string chemin_base_donnees, string base_de_donnees)
		{
		}
		public static void Sauvegarde_Parasitaires_Non_Vus(string chemin_base_donnees, string base_de_donnees)
		{
		}
		/// <summary>
		/// Returns null for every input, so a caller must check for null before using the result.
		/// index_photo is not range-checked, so a negative index gives the same null. _Croquis is
		/// passed by ref but never assigned, so the caller's string keeps its value.
		/// </summary>
		public static C_Z_Parasitaire_Module Trouver_corelation_Photo_Composant(int index_photo, ref string _Croquis)
		{
			return null;
		}
	}
}
