/*
 * Groups the static entry points for exchanging folders, files, contacts, models and payment
 * notices with the remote service, and for checking its account. In this form, each method
 * returning a string, list, int or long gives its type's default. The boolean checks and send
 * methods return true, and the void methods do nothing. No call reaches the network or changes its
 * ref arguments, so the return value cannot tell a completed send from no send.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using Torlavo.Fonction_Administration;
using Torlavo.Fonction_Communes;
using Torlavo.Fonction_Communes_Visual_Basic_NET;
using Torlavo.Fonction_DATA_Access_Layer;
using Torlavo.Fonction_DATA_Access_Layer.Database;
using Torlavo.Fonction_Fichier;
using Torlavo.Fonction_Internet;
using Torlavo.ScriptVBN;
using Torlavo.Specialisation.DPE_Neuf;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Virtualisation
{
	[StandardModule]
	public sealed class Mdl_RensaNor
	{
		/// <summary>
		/// Shared by all calls of the module, but no method here reads or writes it, so it stays at
		/// its default of 0.
		/// </summary>
		private static double _Dernier_test_valide;

		/// <summary>
		/// Returns a string rather than throwing, so callers must check the result;
		/// rensanor_mode_silence suppresses user prompts.
		/// </summary>
		public static string RENSANOR_Creation_dossier(C__Dossier Vchamp_Administratifs, string id_dossier_torlavo, string nom_dossier_vu_client, int ID_clients, bool rensanor_mode_silence)
		{
			// A null string comes back for every input, whatever rensanor_mode_silence holds, so
			// the caller's check must treat null as the outcome.
			return default;
		}

		public static void RENSANOR_Sauvergarde_New_Id_Rensanor(string id_dossier_torlavo, string id_dossier_rensanor)
		{
		}

		public static string RENSANOR_Creation_detail(C__Dossier Vchamp_Administratifs, string id_dossier_torlavo)
		{
			return default;
		}

		public static void EnvoiSelectionSurRensanor(C__Dossier Vchamp_Administratifs, ref string TxtRensanor, ref CheckBox ChkNomFichierSansConfirmation, ref CheckBox Chk_Rensanor_V2_Envoie_NOTAIRE, ref TreeView TrvEnvoi)
		{
		}

		public static string EnvoiFichier_ImagePresentationRensanor_tr(C__Dossier Vchamp_Administratifs, string id_dossier_rensanor)
		{
			return default;
		}

		public static string EnvoiFichier_CYTENORSurRensanor_tr(string id_dossier_rensanor)
		{
			return default;
		}

		public static string EnvoiFichier_RALBENEXSurRensanor_tr(string id_dossier_rensanor)
		{
			return default;
		}

		public static void EnvoiSelectionSurRensanor_tr(C_Document V_C_Document, C__Dossier Vchamp_Administratifs, string TxtRensanor, bool Bool_ChkNomFichierSansConfirmation)
		{
		}

		/// <summary>
		/// Returns a null list rather than an empty one, whatever filtre, listermail and Silent
		/// hold, so looping over the result directly would throw.
		/// </summary>
		public static List<C_Contacts_Rensanor> Lister_ContactTorlavo(string filtre, bool listermail, bool Silent)
		{
			return default;
		}

		public static void Upload_Modele_RENSANOR(string Chemin_Model, bool Generer_Fichier)
		{
		}

		public static void Upload_Modele_LICIELWEB(string Chemin_Model, bool Generer_Fichier, string Type_modele)
		{
		}

		/// <summary>
		/// Returns 0 for any contact, including null, since the parameter is never read.
		/// </summary>
		public static int Crer_Update_ContactTorlavo(C_Contact _contact)
		{
			return default;
		}

		public static void Creer_Prospect_Torlavo(ComboBox Cmb_DO_Civilite, TextBox Txt_DO_Societe, TextBox Txt_DO_Adresse, TextBox Txt_DO_CP, ComboBox Txt_DO_Ville, ComboBox Txt_Pays, TextBox Txt_DO_Fax, TextBox Txt_DO_Tel, TextBox Txt_DO_Mail, TextBox Txt_DO_contact)
		{
		}

		private static void Transfert_Internet_SFTP_Rensanor(string Chemin_fichier_source, string Nom_Fichier_Final, string Sous_repertoire, long mode_de_visibilite, int attendre_la_fin, string Nom_Fichier_reel)
		{
		}

		public static string Test_Connexion_RENSANOR(ref string Txt_Info_Web_SiteWeb, string Txt_Info_Web_Identifiant, string Txt_Info_Web_MDP)
		{
			return default;
		}

		/// <summary>
		/// Avec_Message is ignored, and the result is true whether or not a message is asked for.
		/// </summary>
		internal static bool IS_Compte_RENSANOR_OK(bool Avec_Message = false)
		{
			bool IS_Compte_RENSANOR_OK = true;
			return IS_Compte_RENSANOR_OK;
		}

		public static string Tester_rensanor(bool avecdiez)
		{
			return default;
		}

		/// <summary>
		/// TxtRensanor is passed by reference but keeps the value the caller gave it.
		/// </summary>
		public static void CreerDossierRensaNor_V2(C__Dossier Vchamp_Administratifs, ref string TxtRensanor, bool rensanor_mode_silence)
		{
		}

		public static void OuvrirDossierRensaNor_V2(C__Dossier Vchamp_Administratifs, ref string TxtRensanor, bool copyURL_only)
		{
		}

		public static string ListerPourRensaNor(C__Dossier Vchamp_Administratifs, ref string TxtRensanor, bool Silent)
		{
			return default;
		}

		public static void AvertirParMail_Automatique_V2(ref Form _Me, C__Dossier Vchamp_Administratifs, ref string Txt_Id_Rensanor, ref string Lbl_EXTRANET_Info_emails, ref string Lbl_EXTRANET_Info_emails_uls)
		{
		}

		public static string DestinataireOccasionel_tr(string e_mail_a_avertir, ref string TxtRensanor, bool _Silent)
		{
			return default;
		}

		/// <summary>
		/// Yields 0 for any source path, with no file read.
		/// </summary>
		public static long Mission_Importer_RensaNor_tr(string cheminSrc)
		{
			return default;
		}

		/// <summary>
		/// Returns true without using the number, the folder or the id.
		/// </summary>
		public static bool RENSANOR_Envoyer_SMS_Paiement(C__Dossier Vchamp_Administratifs, string _numero, string _id_dossier_rensanor)
		{
			bool RENSANOR_Envoyer_SMS_Paiement = true;
			return RENSANOR_Envoyer_SMS_Paiement;
		}

		public static bool RENSANOR_Envoyer_SMS_Paiement_tr(C__Dossier Vchamp_Administratifs, string _numero, string _id_dossier_rensanor)
		{
			bool RENSANOR_Envoyer_SMS_Paiement_tr = true;
			return RENSANOR_Envoyer_SMS_Paiement_tr;
		}

		public static bool RENSANOR_Envoyer_Mail_Paiement(C__Dossier Vchamp_Administratifs, string _email, string _id_dossier_rensanor, ref string li_lien_paiement_cb)
		{
			bool RENSANOR_Envoyer_Mail_Paiement = true;
			return RENSANOR_Envoyer_Mail_Paiement;
		}

		/// <summary>
		/// An empty e-mail gives the same true result as any other value, and li_lien_paiement_cb
		/// keeps its incoming value.
		/// </summary>
		public static bool RENSANOR_Envoyer_Mail_Paiement_tr(C__Dossier Vchamp_Administratifs, string _email_laisser_vide_pour_ne_pas_envoyer_email, string _id_dossier_rensanor, ref string li_lien_paiement_cb)
		{
			bool RENSANOR_Envoyer_Mail_Paiement_tr = true;
			return RENSANOR_Envoyer_Mail_Paiement_tr;
		}
	}
}
