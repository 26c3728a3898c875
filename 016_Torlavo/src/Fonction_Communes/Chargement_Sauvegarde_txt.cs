/*
 * Reads and writes whole text files, builds file dialog filters and runs open and save dialogs.
 * Sauver_fichier_txt_tr and Charger_fichier_txt_tr work as a pair. Saving wraps the content in
 * double quotes by default, and loading trims it and then strips one enclosing pair, so leading
 * and trailing spaces survive the round trip. Read and write errors go to Mdl_Debug.Message_erreur
 * instead of being thrown. The three dialog helpers share Filtre_dialogue and return an empty
 * result when the user cancels.
 */
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Fonction_Communes
{
	[StandardModule]
	public sealed class Chargement_Sauvegarde_txt
	{
		public static readonly string[] FichiersXmlDansZip = new string[] { "", "", "", "" };

		public const string XML_ADMINISTRATIVE_ARCHIVE_NAME = "xml.admin";

		private static bool EstFichierXmlDansZip(string chemin)
		{
			return true;
		}

		/// <summary>
		/// Trimming runs first so that surrounding whitespace or a trailing newline does not hide
		/// the quotes. For example, a quoted "ab " followed by a newline trims to the quoted text
		/// and then gives ab with its inner space kept. The length check stops a lone quote
		/// character, which both starts and ends with a quote, from reaching Substring(1, -1).
		/// </summary>
		private static string Traiter_contenu_fichier_txt(string contenu, bool pas_de_trim, bool pas_de_supp_des_DoublesCotes)
		{
			if (!pas_de_trim)
				contenu = contenu.Trim();
			// The double quotes that Sauver_fichier_txt_tr puts around the content.
			if (!pas_de_supp_des_DoublesCotes && contenu.Length >= 2 && contenu.StartsWith("\"") && contenu.EndsWith("\""))
				contenu = contenu.Substring(1, contenu.Length - 2);
			return contenu;
		}

		/// <summary>
		/// A dialog filter from a file type: ".xlsx", "xlsx", "*.xlsx" or several joined by ";".
		/// </summary>
		private static string Filtre_dialogue(string type_fichier)
		{
			// Example: "xlsx; .csv;*.txt" gives "*.xlsx;*.csv;*.txt|*.xlsx;*.csv;*.txt". The same
			// list serves as the description and as the pattern on each side of the bar. Blank
			// parts are skipped, and null or all-blank input falls back to "*.*|*.*".
			var motifs = new List<string>();
			foreach (string partie in (type_fichier ?? "").Split(';'))
			{
				string motif = partie.Trim();
				if (motif == "")
					continue;
				if (!motif.StartsWith("*"))
					motif = (motif.StartsWith(".") ? "*" : "*.") + motif;
				motifs.Add(motif);
			}
			if (motifs.Count == 0)
				motifs.Add("*.*");
			string liste = string.Join(";", motifs);
			return liste + "|" + liste;
		}

		private static List<C_Liste_de_recherches_faires_en_OpenDialog> Liste_de_recherches_faires_en_OpenDialog = new List<C_Liste_de_recherches_faires_en_OpenDialog>();

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Sauvegarder_Liste_de_recherches_faires_en_OpenDialog(string Chemin_de_sauvegarde)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Chargerer_Liste_de_recherches_faires_en_OpenDialog(string Chemin_de_sauvegarde)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string Ajouter_texte_a_la_ligne(string texte_existant, string texte_a_ajouter)
		{
			// Null or empty existing text returns the addition alone, with no leading line break.
			// ("a", "b") gives a, CRLF, b.
			return string.IsNullOrEmpty(texte_existant) ? texte_a_ajouter : texte_existant + "\r\n" + texte_a_ajouter;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string Charger_fichier_txt_tr(string fichier_a_charger, bool pas_de_trim = false, bool pas_de_supp_des_DoublesCotes = false)
		{
			// A missing file and a failed read both return "", the same as an empty file, so
			// callers cannot tell these cases apart.
			if (!Mdl_Operations_Fichiers.FO_FileExists(fichier_a_charger))
				return "";
			try
			{
				// Quote stripping is on by default to undo the quotes that Sauver_fichier_txt_tr
				// adds by default. Pass pas_de_supp_des_DoublesCotes when the file was written
				// without quotes and its content may itself start and end with one.
				return Traiter_contenu_fichier_txt(System.IO.File.ReadAllText(fichier_a_charger), pas_de_trim, pas_de_supp_des_DoublesCotes);
			}
			catch (System.Exception ex)
			{
				Mdl_Debug.Message_erreur(" -> Erreur: " + ex.Message, ex, 1);
				return "";
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string Charger_fichier_txt_tr_uniquement_debut(string fichier_a_charger, bool pas_de_trim = false, int longeur_max = 255)
		{
			return null;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string Charger_fichier_txt_avc_question(string Repertoire, string type_fichier, bool pas_de_trim = false)
		{
			return null;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string Selectionner_fichier_pour_sauvegarder(string Repertoire_initial, string type_fichier, bool Ne_Pas_changer_de_repertoire, string Nom_fichier_defaut = "")
		{
			// RestoreDirectory takes the Ne_Pas_changer_de_repertoire flag, so when it is true the
			// process's current directory is put back after the dialog closes. Cancel returns "",
			// and the using block disposes the dialog in every case.
			using (var dialogue = new SaveFileDialog { InitialDirectory = Repertoire_initial, Filter = Filtre_dialogue(type_fichier), FileName = Nom_fichier_defaut, RestoreDirectory = Ne_Pas_changer_de_repertoire })
				return dialogue.ShowDialog() == DialogResult.OK ? dialogue.FileName : "";
		}

		/// <summary>The file the user picked, "" when the dialog was cancelled.</summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string Selectionner_fichier_pour_charger(string Repertoire_initial, string type_fichier, bool Ne_Pas_chager_de_repertoire)
		{
			using (var dialogue = new OpenFileDialog { InitialDirectory = Repertoire_initial, Filter = Filtre_dialogue(type_fichier), RestoreDirectory = Ne_Pas_chager_de_repertoire })
				return dialogue.ShowDialog() == DialogResult.OK ? dialogue.FileName : "";
		}

		/// <summary>The files the user picked, none when the dialog was cancelled.</summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static List<string> Selectionner_fichier_pour_charger_multiselection(string Repertoire_initial, string type_fichier, bool Ne_Pas_chager_de_repertoire = false)
		{
			// FileNames is copied into a new list that callers may change freely. Cancel gives an
			// empty list, not null.
			using (var dialogue = new OpenFileDialog { InitialDirectory = Repertoire_initial, Filter = Filtre_dialogue(type_fichier), RestoreDirectory = Ne_Pas_chager_de_repertoire, Multiselect = true })
				return dialogue.ShowDialog() == DialogResult.OK ? new List<string>(dialogue.FileNames) : new List<string>();
		}

		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
		public static void Sauver_fichier_txt_tr(string fichier_a_charger, string contenu_fichier, bool pas_de_double_cotes = false, string _encodage = "")
		{
			try
			{
				// The folder is created first because File.WriteAllText does not create missing
				// directories.
				Mdl_Operations_Fichiers.Creer_dossier(Mdl_Operations_Fichiers.Selectionner_repertoire_d_un_fichier(fichier_a_charger));
				// Example: the content abc is written as five characters, abc between two quotes,
				// and Charger_fichier_txt_tr turns it back into abc.
				string contenu = pas_de_double_cotes ? contenu_fichier : "\"" + contenu_fichier + "\"";
				// An empty _encodage uses WriteAllText's default UTF-8 without a byte order mark.
				// Any other value is looked up by name, and an unknown name throws into the catch
				// below, so nothing is written.
				if (_encodage == "")
					System.IO.File.WriteAllText(fichier_a_charger, contenu);
				else
					System.IO.File.WriteAllText(fichier_a_charger, contenu, System.Text.Encoding.GetEncoding(_encodage));
			}
			catch (System.Exception ex)
			{
				Mdl_Debug.Message_erreur(" -> Erreur: " + ex.Message, ex, 1);
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Sauver_fichier_txt(string Repertoire, string contenu_fichier, string type_fichier, bool pas_de_double_cotes = false)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
		public static string[] Charger_fichier_txt_tableau_tr(string fichier_a_charger, int[] position)
		{
			return null;
		}

		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
		public static void Sauver_fichier_txt_tableau(string fichier_a_charger, int[] position, string[] texte_a_sauvegarder)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
		public static void Sauver_fichier_txt_tableau_index(string fichier_a_charger, int[] position, string[] texte_a_sauvegarder)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void EcrireFichier_AppendText_2(ref string t, string fichier)
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string TailleVisuelle(ref long taille)
		{
			return null;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static DataSet Charger_fichier_xml_via_XmlReadMode(string fichier_a_charger)
		{
			return null;
		}
	}
}
