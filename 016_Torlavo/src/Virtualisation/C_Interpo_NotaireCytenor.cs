using System.Windows.Forms;
using Torlavo;
using Torlavo.Fonction_Communes;
using Torlavo.ToolTorlavoCheckUp;
using Torlavo.Virtualisation;
using Microsoft.VisualBasic;
namespace Torlavo.Virtualisation
{
	public class C_Interpo_NotaireCytenor
	{
		public C_Interpo_NotaireCytenor()
		{
		}

		/// <summary>
		/// Créer une sauvegarde XML
		/// </summary>
		public static string Creer_Export_XML()
		{
			// Always returns null, so a caller expecting an export path or XML text must treat
			// null as "nothing produced".
			return null;
		}

		/// <summary>
		/// Créer une sauvegarde XML
		/// </summary>
		public static string Creer_Export_XML_tr(ref C__Dossier __VDossier_Administratif)
		{
			// Always returns null and leaves the ref dossier untouched.
			return null;
		}

		/// <summary>
		/// Export pour CREP
		/// </summary>
		private static string Creer_Export_XML_01_CREP(string chemin_base_de_donnee, string base_de_donnee)
		{
			// Each per-diagnostic builder below takes a database folder and a database name and
			// always returns null, so an aggregating caller must skip null results instead of
			// concatenating them.
			return null;
		}
		
		/// <summary>
		/// Export pour Amiante
		/// </summary>
		private static string Creer_Export_XML_02_amiante(string chemin_base_de_donnee, string base_de_donnee)
		{
			return null;
		}
		
		/// <summary>
		/// Export pour Termites
		/// </summary>
		private static string Creer_Export_XML_03_Termites(string chemin_base_de_donnee, string base_de_donnee)
		{
			return null;
		}
		
		/// <summary>
		/// Export pour merule
		/// </summary>
		private static string Creer_Export_XML_04_Merule(string chemin_base_de_donnee, string base_de_donnee)
		{
			return null;
		}
		
		/// <summary>
		/// Export pour GAZ
		/// </summary>
		private static string Creer_Export_XML_05_GAZ(string chemin_base_de_donnee, string base_de_donnee)
		{
			return null;
		}
		
		/// <summary>
		/// Export pour Electricité
		/// </summary>
		private static string Creer_Export_XML_06_Elec(string chemin_base_de_donnee, string base_de_donnee)
		{
			return null;
		}
		
		/// <summary>
		/// Export pour DPE
		/// </summary>
		private static string Creer_Export_XML_07_DPE(string chemin_base_de_donnee, string base_de_donnee)
		{
			return null;
		}
		
		/// <summary>
		/// Export pour Assainissement
		/// </summary>
		private static string Creer_Export_XML_08_Assainissement(string chemin_base_de_donnee, string base_de_donnee)
		{
			return null;
		}
		
		/// <summary>
		/// Export pour ERNMT
		/// </summary>
		private static string Creer_Export_XML_09_ERNMT(string chemin_base_de_donnee, string base_de_donnee)
		{
			return null;
		}
		
		/// <summary>
		/// Export pour Surface
		/// </summary>
		private static string Creer_Export_XML_10_Surface(string chemin_base_de_donnee, string base_de_donnee)
		{
			return null;
		}
		
		/// <summary>
		/// Export pour ERPS
		/// </summary>
		private static string Creer_Export_XML_11_ERPS(string chemin_base_de_donnee, string base_de_donnee)
		{
			return null;
		}
		
		/// <summary>
		/// Always returns null rather than the modified text, so chaining replacements through it
		/// loses the whole document.
		/// </summary>
		private static string Remplacer_XML(string _texte_complet, string Balise_a_remplacer, string Value_a_remplacer)
		{
			return null;
		}
		
		/// <summary>
		/// filtrer XML pour retirer certains caracteres speciaux
		/// </summary>
		private static string Filtre_XML(string Value_a_remplacer)
		{
			// Always returns null, so a filtered value comes back null rather than as the original
			// text.
			return null;
		}
		
		/// <summary>
		/// filtrer XML cas specifique des points
		/// </summary>
		private static string Supprimer_point_fin_ligne(string Value_a_remplacer)
		{
			// Always returns null for any input, including values with no trailing point.
			return null;
		}
	}
}
