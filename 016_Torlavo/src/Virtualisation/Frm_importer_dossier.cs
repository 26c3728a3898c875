/*
 * Lists folders from the MySQL dossier table whose owner name contains a search text, whose bloque
 * is null and whose bloqueheure is not after the current UTC time, and lets the user pick one.
 * Form load, the refresh button and Enter in the search box all go through Actualiser_affichage,
 * which gets the search text from requete and refills the grid with at most 300 rows. A click on
 * the choose, owner or address cell stores that row's folder number in Id_dossier_a_importer.
 * Unless Mode_externe is set, the click also writes the current login's database credentials to
 * ml_dossier_celtic_login and starts Connexion_dml.bat with them. Construction_requete,
 * separately, turns free search text into an SQL AND clause.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;
using static Torlavo.Fonction_Communes.C_Langues_Logiciel;
using Microsoft.VisualBasic.CompilerServices;
using MySql.Data.MySqlClient;

namespace Torlavo.Virtualisation
{
	public partial class Frm_importer_dossier : Form
	{
		/// <summary>
		/// Set by a grid click to the row's numero_dossier value (the second grid column, not the
		/// id column), or "" when that cell is null; it keeps the last picked value for whoever
		/// holds the form.
		/// </summary>
		public string Id_dossier_a_importer;

		/// <summary>
		/// When true, a grid click only records Id_dossier_a_importer: no database update and no
		/// process start.
		/// </summary>
		public bool Mode_externe;

		[MethodImpl(MethodImplOptions.NoInlining)]
		public Frm_importer_dossier()
		{
			// The Load handler is subscribed here; the KeyDown, Click and CellClick handlers are
			// wired by the control property setters when InitializeComponent assigns the controls.
			base.Load += Frm_importer_dossier_Load;
			InitializeComponent();
		}

		/// <summary>
		/// Calls run in order: the TextBox and button context menu entries are translated before
		/// the form is registered under its Name and the menus are generated.
		/// </summary>
		public void Traduction(C_Langue_Logiciel _Langue)
		{
			_Langue.Traduction_TextBoxMenu("TextBox_r", base.ContextMenuStrip);
			_Langue.Traduction_ButtonMenu("Cellule_r", base.ContextMenuStrip);
			_Langue.Init_nouveau_composant(this, base.Name, _Langue.Langue_logiciel);
			_Langue.Generer_les_menus();
			_Langue.Recherche_Anomalie();
		}

		private void Frm_importer_dossier_Load(object sender, EventArgs e)
		{
			Actualiser_affichage();
		}

		private void Btn_actualiser_Click(object sender, EventArgs e)
		{
			Actualiser_affichage();
		}

		private void Actualiser_affichage()
		{
			// The search text comes from requete, not straight from tbSearch; a result equal to ""
			// leaves the grid as it is and runs no query.
			string text = requete(763L);
			if (text != "")
			{
				Actualiser_affichage_tr(text);
			}
		}

		private void Actualiser_affichage_tr(string requete_dossier)
		{
			try
			{
				// Rows are cleared before the query, so after an error the grid is empty or holds
				// only the rows read before it; the catch below restores nothing.
				DTGV_liste_contact_rensanor.Rows.Clear();
				com_mysql.reception_com_set(bdd_rensanor, com_mysql.requete_select_dossier_a_integrer, com_mysql.dbconnectionstring);
				string text = requete_dossier;
				EmettreTraceLog(C_Logs.Const_NV_info, "(Nom = " + tbSearch.Text + ") + debut chargement des dossiers a importer" + fr_mgl.crlf);
				MySqlCommand commandeMySql = com_mysql.CommandeMySql;
				// The column order here fixes the GetField indices below: 0 number, 1 id, 2 name,
				// 3 owner, 4 to 9 address parts.
				commandeMySql.CommandText = "select numero_dossier,id_dossier,nom_dossier,nom_proprietaire,adresse1,adresse2,adresse3,adresse4,codepostal,ville,bloque,bloqueheure,bloquestation from dossier where nom_proprietaire like @recherche and bloqueheure <= UTC_TIME() and bloque is null order by nom_dossier limit 300";
				// Clearing first makes @recherche the only parameter bound to the command taken
				// from com_mysql.
				commandeMySql.Parameters.Clear();
				// The text is wrapped in % so it matches anywhere in nom_proprietaire: "dup"
				// becomes "%dup%".
				commandeMySql.Parameters.AddWithValue("@recherche", "%" + text + "%");
				EmettreTraceLog(C_Logs.Const_NV_info, "(numero_dossier = " + commandeMySql.CommandText + ") + fin chargement des dossiers a importer" + fr_mgl.crlf);
				MySqlDataReader lecteur_mysql = commandeMySql.ExecuteReader();
				try
				{
					while (lecteur_mysql.Read())
					{
						// Trim only cuts the ends, so empty middle parts leave runs of spaces: "12
						// rue X", three nulls, "75000", "Paris" give "12 rue X    75000 Paris".
						string adresse = (fr_mgl.NZ(com_mysql.GetField(ref lecteur_mysql, 4), "") + " " + fr_mgl.NZ(com_mysql.GetField(ref lecteur_mysql, 5), "") + " " + fr_mgl.NZ(com_mysql.GetField(ref lecteur_mysql, 6), "") + " " + fr_mgl.NZ(com_mysql.GetField(ref lecteur_mysql, 7), "") + " " + fr_mgl.NZ(com_mysql.GetField(ref lecteur_mysql, 8), "") + " " + fr_mgl.NZ(com_mysql.GetField(ref lecteur_mysql, 9), "")).Trim();
						// Values go in grid column order: id (field 1, 0 when null), number, name,
						// owner, address; the button column gets no value.
						DTGV_liste_contact_rensanor.Rows.Add(
							Conversions.ToLong(fr_mgl.NZ(com_mysql.GetField(ref lecteur_mysql, 1).ToString(), 0L)),
							fr_mgl.NZ(com_mysql.GetField(ref lecteur_mysql, 0), ""),
							fr_mgl.NZ(com_mysql.GetField(ref lecteur_mysql, 2), ""),
							fr_mgl.NZ(com_mysql.GetField(ref lecteur_mysql, 3), ""),
							adresse);
					}
				}
				finally
				{
					// Closed in finally, so a row that fails to convert does not leave the reader
					// open on the command.
					lecteur_mysql.Close();
				}
				EmettreTraceLog(C_Logs.Const_NV_info, "(Nom = " + tbSearch.Text + ") + fin chargement des dossiers a importer" + fr_mgl.crlf);
			}
			catch (Exception projectError)
			{
				// Errors are only logged; the caller never sees an exception.
				EmettreTraceLog(C_Logs.Const_NV_info, "Error in Actualiser_affichage_tr: " + projectError.Message + fr_mgl.crlf);
			}
		}

		private void DTGV_liste_contact_rensanor_CellContentClick(object sender, DataGridViewCellEventArgs e)
		{
		}

		private void DTGV_liste_contact_rensanor_CellClick(object sender, DataGridViewCellEventArgs e)
		{
			try
			{
				// The three branches do the same work; clicks on the id, number or name columns do
				// nothing. A header click has RowIndex -1, so Rows[e.RowIndex] throws and the
				// catch below logs it.
				if (e.ColumnIndex == DTGV_liste_contact_rensanor.Columns["Columnchoisir"].Index)
				{
					Id_dossier_a_importer = fr_mgl.NZ(DTGV_liste_contact_rensanor.Rows[e.RowIndex].Cells["COLUMN_numdossier"].Value, "");
					if (!Mode_externe)
					{
						EmettreTraceLog(C_Logs.Const_NV_info, $"Frm_Aide_MGL - DTGV_liste_contact_rensanor_CellClick(Me, e as DataGridViewCellEventArgs) - ID du dossier recuperer : {Id_dossier_a_importer}");
						// Each value goes through MySqlHelper.EscapeString, so a quote inside a
						// credential cannot end its literal; the row updated is picked by IDDML
						// and the login.
						string requete_mise_a_jour = "UPDATE ml_dossier_celtic_login SET BDD='" + MySqlHelper.EscapeString(com_mysql.lblSociete.BaseDonnees) + "', MOTDEPASSEBDD='" + MySqlHelper.EscapeString(com_mysql.MotDePasse) + "', UTILISATEURBDD='" + MySqlHelper.EscapeString(com_mysql.m_Utilisateur) + "' WHERE IDLIENCELTIC='" + MySqlHelper.EscapeString(Conversions.ToString(com_mysql.lblSociete.IDDML)) + "' AND LOGINCELTIC='" + MySqlHelper.EscapeString(com_mysql.m_Utilisateur) + "'";
						com_mysql.execution_commande_mysql(bdd_rensanor, requete_mise_a_jour);
						EmettreTraceLog(C_Logs.Const_NV_info, "Frm_Aide_MGL - DTGV_liste_contact_rensanor_CellClick(Me, e as DataGridViewCellEventArgs) - Requete mise a jour des parametre de connexion de l'utilisateur executee");
						// The password is logged as *** and only the database name and user are
						// written.
						EmettreTraceLog(C_Logs.Const_NV_VerboseInfo, $"Frm_Aide_MGL - DTGV_liste_contact_rensanor_CellClick(Me, e as DataGridViewCellEventArgs) - Tentative de lancement MGL avec les identifiants : {com_mysql.lblSociete.BaseDonnees}/***/{com_mysql.m_Utilisateur}");
						// The script takes the database name, password, UID and "I" followed by
						// the folder number as four arguments, each quoted (Argument), so an empty
						// value or one that contains a space keeps its place. For example, folder
						// 1024 gives the last argument "I1024".
						Process.Start(AppDomain.CurrentDomain.BaseDirectory + "Connexion_dml.bat", Argument(com_mysql.lblSociete.BaseDonnees) + " " + Argument(com_mysql.MotDePasse) + " " + Argument(com_mysql.UID) + " " + Argument("I" + Id_dossier_a_importer));
						EmettreTraceLog(C_Logs.Const_NV_info, "Frm_Aide_MGL - DTGV_liste_contact_rensanor_CellClick(Me, e as DataGridViewCellEventArgs) - lancement MGL Effectuer");
					}
				}
				else if (e.ColumnIndex == DTGV_liste_contact_rensanor.Columns["Column_Proprietaire"].Index)
				{
					// Same steps as the Columnchoisir branch, for a click on the owner cell.
					Id_dossier_a_importer = fr_mgl.NZ(DTGV_liste_contact_rensanor.Rows[e.RowIndex].Cells["COLUMN_numdossier"].Value, "");
					if (!Mode_externe)
					{
						EmettreTraceLog(C_Logs.Const_NV_info, $"Frm_Aide_MGL - DTGV_liste_contact_rensanor_CellClick(Me, e as DataGridViewCellEventArgs) - ID du dossier recuperer : {Id_dossier_a_importer}");
						string requete_mise_a_jour = "UPDATE ml_dossier_celtic_login SET BDD='" + MySqlHelper.EscapeString(com_mysql.lblSociete.BaseDonnees) + "', MOTDEPASSEBDD='" + MySqlHelper.EscapeString(com_mysql.MotDePasse) + "', UTILISATEURBDD='" + MySqlHelper.EscapeString(com_mysql.m_Utilisateur) + "' WHERE IDLIENCELTIC='" + MySqlHelper.EscapeString(Conversions.ToString(com_mysql.lblSociete.IDDML)) + "' AND LOGINCELTIC='" + MySqlHelper.EscapeString(com_mysql.m_Utilisateur) + "'";
						com_mysql.execution_commande_mysql(bdd_rensanor, requete_mise_a_jour);
						EmettreTraceLog(C_Logs.Const_NV_info, "Frm_Aide_MGL - DTGV_liste_contact_rensanor_CellClick(Me, e as DataGridViewCellEventArgs) - Requete mise a jour des parametre de connexion de l'utilisateur executee");
						EmettreTraceLog(C_Logs.Const_NV_VerboseInfo, $"Frm_Aide_MGL - DTGV_liste_contact_rensanor_CellClick(Me, e as DataGridViewCellEventArgs) - Tentative de lancement MGL avec les identifiants : {com_mysql.lblSociete.BaseDonnees}/***/{com_mysql.m_Utilisateur}");
						Process.Start(AppDomain.CurrentDomain.BaseDirectory + "Connexion_dml.bat", Argument(com_mysql.lblSociete.BaseDonnees) + " " + Argument(com_mysql.MotDePasse) + " " + Argument(com_mysql.UID) + " " + Argument("I" + Id_dossier_a_importer));
						EmettreTraceLog(C_Logs.Const_NV_info, "Frm_Aide_MGL - DTGV_liste_contact_rensanor_CellClick(Me, e as DataGridViewCellEventArgs) - lancement MGL Effectuer");
					}
				}
				else if (e.ColumnIndex == DTGV_liste_contact_rensanor.Columns["ColumnAdresse"].Index)
				{
					// Same steps again, for a click on the address cell.
					Id_dossier_a_importer = fr_mgl.NZ(DTGV_liste_contact_rensanor.Rows[e.RowIndex].Cells["COLUMN_numdossier"].Value, "");
					if (!Mode_externe)
					{
						EmettreTraceLog(C_Logs.Const_NV_info, $"Frm_Aide_MGL - DTGV_liste_contact_rensanor_CellClick(Me, e as DataGridViewCellEventArgs) - ID du dossier recuperer : {Id_dossier_a_importer}");
						string requete_mise_a_jour = "UPDATE ml_dossier_celtic_login SET BDD='" + MySqlHelper.EscapeString(com_mysql.lblSociete.BaseDonnees) + "', MOTDEPASSEBDD='" + MySqlHelper.EscapeString(com_mysql.MotDePasse) + "', UTILISATEURBDD='" + MySqlHelper.EscapeString(com_mysql.m_Utilisateur) + "' WHERE IDLIENCELTIC='" + MySqlHelper.EscapeString(Conversions.ToString(com_mysql.lblSociete.IDDML)) + "' AND LOGINCELTIC='" + MySqlHelper.EscapeString(com_mysql.m_Utilisateur) + "'";
						com_mysql.execution_commande_mysql(bdd_rensanor, requete_mise_a_jour);
						EmettreTraceLog(C_Logs.Const_NV_info, "Frm_Aide_MGL - DTGV_liste_contact_rensanor_CellClick(Me, e as DataGridViewCellEventArgs) - Requete mise a jour des parametre de connexion de l'utilisateur executee");
						EmettreTraceLog(C_Logs.Const_NV_VerboseInfo, $"Frm_Aide_MGL - DTGV_liste_contact_rensanor_CellClick(Me, e as DataGridViewCellEventArgs) - Tentative de lancement MGL avec les identifiants : {com_mysql.lblSociete.BaseDonnees}/***/{com_mysql.m_Utilisateur}");
						Process.Start(AppDomain.CurrentDomain.BaseDirectory + "Connexion_dml.bat", Argument(com_mysql.lblSociete.BaseDonnees) + " " + Argument(com_mysql.MotDePasse) + " " + Argument(com_mysql.UID) + " " + Argument("I" + Id_dossier_a_importer));
						EmettreTraceLog(C_Logs.Const_NV_info, "Frm_Aide_MGL - DTGV_liste_contact_rensanor_CellClick(Me, e as DataGridViewCellEventArgs) - lancement MGL Effectuer");
					}
				}
			}
			catch (Exception projectError)
			{
				EmettreTraceLog(C_Logs.Const_NV_info, "Error in DTGV_liste_contact_rensanor_CellClick: " + projectError.Message + fr_mgl.crlf);
			}
		}

		/// <summary>
		/// One argument of a command line, in double quotes: a quote inside is escaped with a
		/// backslash and the backslashes before it (or before the closing quote) are doubled, so
		/// the started program reads the value back whole, even empty or with spaces.
		/// </summary>
		private static string Argument(string valeur)
		{
			// First pass: backslashes before a quote are doubled and the quote escaped, so a\"b
			// becomes a\\\"b; null becomes "".
			string texte = System.Text.RegularExpressions.Regex.Replace(valeur ?? "", "(\\\\*)\"", "$1$1\\\"");
			// Second pass doubles trailing backslashes so the closing quote stays a delimiter:
			// C:\dir\ gives "C:\dir\\".
			return "\"" + System.Text.RegularExpressions.Regex.Replace(texte, "(\\\\+)$", "$1$1") + "\"";
		}

		/// <summary>
		/// Builds an SQL fragment starting with AND ( and using the aliases dos and con, so it fits
		/// only after an existing WHERE condition in a query that defines both; empty or null input
		/// returns "".
		/// </summary>
		internal string Construction_requete(string variable_de_recherche)
		{
			string text = "";
			if (string.IsNullOrEmpty(variable_de_recherche))
			{
				return text;
			}
			// Splitting on spaces only finds words that are a lone quote character; every other
			// word is rejoined with a trailing space.
			List<string> mots = variable_de_recherche.Split(' ').ToList();
			List<string> mots_guillemets = new List<string>();
			for (int i = 0; i < mots.Count; i++)
			{
				// Only a word that is exactly " reaches the else branch, so mots_guillemets holds
				// at most that one entry.
				if (Operators.CompareString(mots[i], "\"", TextCompare: false) != 0)
				{
					text = text + mots[i] + " ";
				}
				else
				{
					string mot = mots[i];
					bool fin_guillemet = mot.EndsWith("\"");
					if (!mots_guillemets.Contains(mot))
					{
						mots_guillemets.Add(mot);
					}
					text = text + mot + ((!fin_guillemet) ? " " : "");
				}
			}
			// Splitting on quotes makes each quoted phrase its own term: dupont "paris nord" gives
			// "dupont ", "paris nord", " ", then after trimming and dropping empties, dupont and
			// paris nord.
			string[] morceaux = text.Split('"');
			for (int i = 0; i < morceaux.Length; i++)
			{
				morceaux[i] = morceaux[i].Trim();
			}
			List<string> termes = morceaux.ToList();
			List<int> a_supprimer = new List<int>();
			for (int i = 0; i < termes.Count; i++)
			{
				if (termes[i].Length == 0)
				{
					a_supprimer.Add(i);
				}
			}
			// Indices were gathered in ascending order and are removed from the end, so each
			// removal leaves the earlier indices valid.
			for (int i = a_supprimer.Count - 1; i >= 0; i--)
			{
				termes.RemoveAt(a_supprimer[i]);
			}
			a_supprimer.Clear();
			for (int i = 0; i < termes.Count; i++)
			{
				if (mots_guillemets.Contains(termes[i]))
				{
					a_supprimer.Add(i);
				}
			}
			for (int i = a_supprimer.Count - 1; i >= 0; i--)
			{
				termes.RemoveAt(a_supprimer[i]);
			}
			for (int i = 0; i < mots_guillemets.Count; i++)
			{
				termes.Add(mots_guillemets[i]);
			}
			text = "";
			for (int i = 0; i < termes.Count; i++)
			{
				text = text + termes[i] + ";";
			}
			// The ';' join leaves a trailing empty element, which the next step turns into "" and
			// the loop after it removes.
			string[] elements = text.Split(';');
			for (int i = 0; i < elements.Length; i++)
			{
				// Non-empty terms get % on both sides, so dupont becomes %dupont%; a term ending
				// in a quote is kept as it is.
				elements[i] = (elements[i].EndsWith("\"") ? elements[i] : ((elements[i].Length != 0) ? ("%" + elements[i] + "%") : ""));
			}
			termes = elements.ToList();
			a_supprimer.Clear();
			for (int i = 0; i < termes.Count; i++)
			{
				if (termes[i].Length == 0)
				{
					a_supprimer.Add(i);
				}
			}
			for (int i = a_supprimer.Count - 1; i >= 0; i--)
			{
				termes.RemoveAt(a_supprimer[i]);
			}
			for (int i = 0; i < termes.Count; i++)
			{
				// Quotes are dropped and single quotes doubled so each term fits inside the '...'
				// LIKE literals below.
				termes[i] = termes[i].Replace("\"", "").Replace("'", "''");
			}
			for (int i = 0; i + 1 < termes.Count; i++)
			{
				if (termes[i + 1].EndsWith("\""))
				{
					termes.RemoveAt(i);
				}
			}
			// Each term is wrapped again in %, giving '%%dupont%%', which LIKE matches as
			// '%dupont%'.
			text = "AND (";
			int index = 0;
			while (index < termes.Count)
			{
				text = text + "LOWER(LTRIM(RTRIM(REPLACE(dos.Reference, '-', '-')))) LIKE '%" + termes[index] + "%'\r\n                        OR LOWER(LTRIM(RTRIM(REPLACE(dos.NomDoss, '-', '-')))) LIKE '%" + termes[index] + "%'\r\n                        OR\r\n                        (\r\n                            LOWER(LTRIM(RTRIM(REPLACE(con.CLT_CENTREACT_3, '-', '-')))) LIKE '%" + termes[index] + "%'\r\n                                            OR\r\n                            LOWER(LTRIM(RTRIM(REPLACE(con.CLT_PrenomNom, '-', '-')))) LIKE '%" + termes[index] + "%'\r\n                                            OR\r\n                            LOWER(LTRIM(RTRIM(REPLACE(con.CLT_Prenom, '-', '-')))) LIKE '%" + termes[index] + "%'\r\n                                            OR\r\n                            LOWER(LTRIM(RTRIM(REPLACE(con.CLT_NOM, '-', '-')))) LIKE '%" + termes[index] + "%'\r\n                                            OR\r\n                            LOWER(LTRIM(RTRIM(REPLACE(con.CLT_ADRESSE_2, '-', '-')))) LIKE '%" + termes[index] + "%'\r\n\r\n                        ) \n";
				// A following "and" or "or" with a term after it is skipped and both become OR;
				// otherwise OR is added only when another term follows, so none trails the last
				// block.
				if (index + 2 < termes.Count && Operators.CompareString(termes[index + 1], "and", TextCompare: true) == 0)
				{
					text = text + "OR ";
					index += 2;
				}
				else if (index + 2 < termes.Count && Operators.CompareString(termes[index + 1], "or", TextCompare: true) == 0)
				{
					text = text + "OR ";
					index += 2;
				}
				else
				{
					if (index + 1 < termes.Count)
					{
						text = text + "OR ";
					}
					index++;
				}
			}
			// For dupont "paris nord" the result is AND ( block for %dupont% OR block for %paris
			// nord% ) followed by a line break.
			text = text + ")" + fr_mgl.crlf;
			return text;
		}

		private void tbSearch_KeyDown(object sender, KeyEventArgs e)
		{
			// 13 is the Enter key code, so Enter reloads the grid with the current search.
			if (e.KeyValue == 13)
			{
				e.Handled = true;
				// Suppressing the key press stops Enter from being passed on to the text box as a
				// character.
				e.SuppressKeyPress = true;
				Actualiser_affichage();
			}
		}
	}
}
