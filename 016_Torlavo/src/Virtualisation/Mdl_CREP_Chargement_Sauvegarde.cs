/*
 * Groups static load (Charger_) and save (Sauvegarder_/Sauvegarde_) methods, each taking a
 * database folder path and a database name. Every body is empty, so each call returns at once
 * without reading or writing anything. The methods share no fields, so they can be called in any
 * order and repeated calls change nothing.
 */
using Microsoft.VisualBasic;
namespace Torlavo.Virtualisation
{
	public class Mdl_CREP_Chargement_Sauvegarde
	{
		public static void Charger_CREP_Pieces_Non_Mesurees(string chemin_base_donnees, string base_de_donnees)
		{
		}
		public static void Charger_CREP_Etalonnage(string chemin_base_donnees, string base_de_donnees)
		{
		}
		public static void Charger_CREP_Reperage_Laboratoire(string chemin_base_donnees, string base_de_donnees)
		{
		}
		public static void Charger_CREP_Reperage(string chemin_base_donnees, string base_de_donnees)
		{
		}
		/// <summary>
		/// Returns true whatever the arguments, so a caller that checks this result for a failed
		/// load always takes the success path, even with a null or empty path.
		/// </summary>
		public static bool Charger_Z_CREP_General(string chemin_base_donnees, string base_de_donnees)
		{
			return true;
		}
		public static void Charger_CREP_recap_UD(string chemin_base_donnees, string base_de_donnees)
		{
		}
		public static void Charger_CREP_recap_UD_piece(string chemin_base_donnees, string base_de_donnees)
		{
		}
		public static void Charger_Crep_Liste_Travaux(string chemin_base_donnees, string base_de_donnees)
		{
		}
		public static void Charger_CREP_Liste_Elements_Non_Vus(string chemin_base_donnees, string base_de_donnees)
		{
		}
		/// <summary>
		/// The second parameter here is named base_de_donnee, not base_de_donnees as in the other
		/// methods. Positional calls are unaffected, but a call that uses named arguments must use
		/// this exact spelling.
		/// </summary>
		public static void Charger_Annexes(string chemin_base_donnees, string base_de_donnee)
		{
		}
		public static void Sauvegarder_CREP_General(string chemin_base_donnees, string base_de_donnees)
		{
		}
		public static void Sauvegarder_CREP_Reperage_laboratoire(string chemin_base_donnees, string base_de_donnees)
		{
		}
		public static void Sauvegarder_CREP_Reperage(string chemin_base_donnees, string base_de_donnees)
		{
		}
		public static void Sauvegarder_CREP_Pieces_non_mesurees(string chemin_base_donnees, string base_de_donnees)
		{
		}
		public static void Sauvegarder_CREP_Etalonage(string chemin_base_donnees, string base_de_donnees)
		{
		}
		public static void Sauvegarder_CREP_recap_UD(string chemin_base_donnees, string base_de_donnees)
		{
		}
		public static void Sauvegarder_CREP_recap_UD_piece(string chemin_base_donnees, string base_de_donnees)
		{
		}
		public static void Sauvegarder_Crep_Liste_Travaux(string chemin_base_donnees, string base_de_donnees)
		{
		}
		public static void Sauvegarde_Annexes(string chemin_base_donnees, string base_de_donnees)
		{
		}
	}
}
