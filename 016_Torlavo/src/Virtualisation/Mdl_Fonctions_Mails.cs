using System.Collections.Generic;
using System.Windows.Forms;
using Torlavo;
using Torlavo.Fonction_Communes;
using Torlavo.Virtualisation;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Newtonsoft.Json.Linq;
namespace Torlavo.Virtualisation
{
	/// <summary>
	/// StandardModule marks this as a Visual Basic module, so its members are reached without an
	/// instance.
	/// </summary>
	[StandardModule]
	public sealed class Mdl_Fonctions_Mails
	{
		/// <summary>
		/// Fonction interpretant le Telephone portable
		/// </summary>
		/// <returns>Chaine literral du telephone</returns>
		public static string Iterface_Tel_Portable_ou_FAX()
		{
			// Always returns null, so callers merging a phone field must supply their own text for
			// the mobile or fax number.
			return null;
		}
		
		/// <summary>
		/// force la mise a jour des modèles de mails
		/// </summary>
		public static void Nettoyer_modeles()
		{
		}
		
		/// <summary>
		/// execution du nettoyage des fichiers pour la mise à jour des versions de mails
		/// </summary>
		private static void Nettoyer_modeles_tr(string repertoire_modeles)
		{
		}
		/// <summary>
		/// Enregistrer les emails 
		/// </summary>
		public static void Sauvegarder_modeles_mail(string chemin_modele, string _titre, string _body)
		{
		}
		
		/// <summary>
		/// Envoyer la Liste des modèles en mails
		/// </summary>
		public static List<string> Lister_modeles_mails_Mail(string Filtre_de_Modele)
		{
			// Always returns null; callers must check for null before listing or filtering
			// templates.
			return null;
		}
		
		/// <summary>
		/// Charger un champs mail pour interpetration
		/// </summary>
		public static void Charger_un_Champs_Mail(string Nom_Fichier, string Type_de_Modele, bool Sauvegarder_si_non_existant, ref string Sujet, ref string Body)
		{
		}
		
		/// <summary>
		/// Charger les SMS en fonction des modeles
		/// </summary>
		public static void Charger_un_Champs_SMS(string Nom_Fichier, string Type_de_Modele, bool Sauvegarder_si_non_existant, ref string Body)
		{
		}
		
		/// <summary>
		/// Changer les champs dans les mails
		/// </summary>
		public static string Changer_Les_Champs_Mails(ref string TextAremplacer, C_Donnees_Dossier _Mission_Admin)
		{
			// Returns null and leaves the ref text unchanged, so callers should keep using their
			// own copy of the text rather than the return value.
			return null;
		}
		
		/// <summary>
		/// Lister les champs dans les mails
		/// </summary>
		public static List<string> Liste_des_Champs_Mails()
		{
			// Always returns null, so a caller building a merge-field picker must cope with no
			// fields.
			return null;
		}
		
		/// <summary>
		/// Changer les champs mails par liste des champs
		/// </summary>
		public static void Changer_Les_Champs_Mails_Liste_Des_Champs(string Texte_supplementaire)
		{
		}
	}
}
