/*
 * Dialog that lets the user pick a wall section and four state values, then turns those choices
 * into one descriptive sentence. When Valider is clicked, it writes that sentence into the
 * caller's Txt_Perimetre_du_reperage and closes. On load it fills the five lists through
 * V_Chargements_des_listes unless a global loading flag is set, may renumber the wall entries, and
 * reads global flags to decide whether the check and the two quick buttons show. The save button
 * exports rows of Section_donnees_intermediaires from the master database to a semicolon CSV
 * through the shared user.strArray buffer. The load button refills the wall list and hands a
 * chosen CSV to V_Lire_DPE_FicCSV; both share the Openfilesave dialog.
 */
using Torlavo.Fonction_Communes;
using Torlavo.Outils_Vb;
using Torlavo.Virtualisation.Properties;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using VIBlend.WinForms.Controls;

namespace Torlavo.Virtualisation;

[DesignerGenerated]
internal partial class Frm_Edition_Perimetre_reperage : Form
{
	/// <summary>
	/// InitializeComponent never assigns this container, so Dispose's null check skips it unless
	/// something else fills it.
	/// </summary>
	private IContainer components;

	/// <summary>
	/// Backing fields for the controls, read and written only through the matching properties
	/// below.
	/// </summary>
	[AccessedThroughProperty("Btn_Valider")]
	private vButton _Btn_Valider;

	[AccessedThroughProperty("btnQuickPeriModeleLoad")]
	private vButton _btnQuickPeriModeleLoad;

	[AccessedThroughProperty("btnQuickPeriModeleSave")]
	private vButton _btnQuickPeriModeleSave;

	[AccessedThroughProperty("ComboBox33")]
	private ComboBox _ComboBox33;

	[AccessedThroughProperty("ComboBox32")]
	private ComboBox _ComboBox32;

	[AccessedThroughProperty("ComboBox31")]
	private ComboBox _ComboBox31;

	[AccessedThroughProperty("ComboBox30")]
	private ComboBox _ComboBox30;

	[AccessedThroughProperty("Cmb_Reperage")]
	private ComboBox _Cmb_Reperage;

	[AccessedThroughProperty("Label131")]
	private Label _Label131;

	[AccessedThroughProperty("Label130")]
	private Label _Label130;

	[AccessedThroughProperty("Label129")]
	private Label _Label129;

	[AccessedThroughProperty("Label128")]
	private Label _Label128;

	[AccessedThroughProperty("Label127")]
	private Label _Label127;

	[AccessedThroughProperty("CheckBox1")]
	private CheckBox _CheckBox1;

	/// <summary>
	/// Public and not created by this form; Valider writes the built sentence into it, so whoever
	/// opens the dialog must assign it first.
	/// </summary>
	public TextBox Txt_Perimetre_du_reperage;

	/// <summary>
	/// Each control property passes straight through to its backing field; the setter is marked
	/// Synchronized, so it locks on the form instance while assigning.
	/// </summary>
	internal virtual vButton Btn_Valider
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return _Btn_Valider;
		}
		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
		set
		{
			_Btn_Valider = value;
		}
	}

	internal virtual vButton btnQuickPeriModeleLoad
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return _btnQuickPeriModeleLoad;
		}
		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
		set
		{
			_btnQuickPeriModeleLoad = value;
		}
	}

	internal virtual vButton btnQuickPeriModeleSave
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return _btnQuickPeriModeleSave;
		}
		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
		set
		{
			_btnQuickPeriModeleSave = value;
		}
	}

	internal virtual ComboBox ComboBox33
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return _ComboBox33;
		}
		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
		set
		{
			_ComboBox33 = value;
		}
	}

	internal virtual ComboBox ComboBox32
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return _ComboBox32;
		}
		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
		set
		{
			_ComboBox32 = value;
		}
	}

	internal virtual ComboBox ComboBox31
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return _ComboBox31;
		}
		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
		set
		{
			_ComboBox31 = value;
		}
	}

	internal virtual ComboBox ComboBox30
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return _ComboBox30;
		}
		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
		set
		{
			_ComboBox30 = value;
		}
	}

	internal virtual ComboBox Cmb_Reperage
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return _Cmb_Reperage;
		}
		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
		set
		{
			_Cmb_Reperage = value;
		}
	}

	internal virtual Label Label131
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return _Label131;
		}
		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
		set
		{
			_Label131 = value;
		}
	}

	internal virtual Label Label130
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return _Label130;
		}
		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
		set
		{
			_Label130 = value;
		}
	}

	internal virtual Label Label129
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return _Label129;
		}
		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
		set
		{
			_Label129 = value;
		}
	}

	internal virtual Label Label128
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return _Label128;
		}
		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
		set
		{
			_Label128 = value;
		}
	}

	internal virtual Label Label127
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return _Label127;
		}
		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
		set
		{
			_Label127 = value;
		}
	}

	internal virtual CheckBox CheckBox1
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return _CheckBox1;
		}
		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
		set
		{
			_CheckBox1 = value;
		}
	}

	/// <summary>
	/// Releases the container only on an explicit dispose, and always lets the base form release
	/// its own resources through the finally block.
	/// </summary>
	[MethodImpl(MethodImplOptions.NoInlining)]
	[DebuggerNonUserCode]
	protected override void Dispose(bool disposing)
	{
		try
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
		}
		finally
		{
			base.Dispose(disposing);
		}
	}

	/// <summary>
	/// Builds the controls at fixed pixel positions and wires their events: Charger runs
	/// Btn_Ecart_ajouter_Click, Valider runs Btn_Valider_lettre_Click, and key presses in the wall
	/// list go to Txt_Prochaine_lettre_KeyDown.
	/// </summary>
	[MethodImpl(MethodImplOptions.NoInlining)]
	[DebuggerStepThrough]
	private void InitializeComponent()
	{
		// The window's controls: the wall list and the four state lists with their labels, the check, the
		// quick save and load buttons and Valider.
		Cmb_Reperage = new ComboBox { Name = "Cmb_Reperage", DropDownStyle = ComboBoxStyle.DropDownList, Location = new Point(170, 12), Width = 300 };
		ComboBox30 = new ComboBox { Name = "ComboBox30", DropDownStyle = ComboBoxStyle.DropDownList, Location = new Point(170, 42), Width = 300 };
		ComboBox31 = new ComboBox { Name = "ComboBox31", DropDownStyle = ComboBoxStyle.DropDownList, Location = new Point(170, 72), Width = 300 };
		ComboBox32 = new ComboBox { Name = "ComboBox32", DropDownStyle = ComboBoxStyle.DropDownList, Location = new Point(170, 102), Width = 300 };
		ComboBox33 = new ComboBox { Name = "ComboBox33", DropDownStyle = ComboBoxStyle.DropDownList, Location = new Point(170, 132), Width = 300 };
		Label127 = new Label { Name = "Label127", Text = "Mur-rectangle", Location = new Point(12, 15), AutoSize = true };
		Label128 = new Label { Name = "Label128", Text = "Mur fenêtre ouvert", Location = new Point(12, 45), AutoSize = true };
		Label129 = new Label { Name = "Label129", Text = "Chauffage", Location = new Point(12, 75), AutoSize = true };
		Label130 = new Label { Name = "Label130", Text = "CFT", Location = new Point(12, 105), AutoSize = true };
		Label131 = new Label { Name = "Label131", Text = "ECS sans chauffage", Location = new Point(12, 135), AutoSize = true };
		CheckBox1 = new CheckBox { Name = "CheckBox1", Text = "Mur gardé si", Location = new Point(12, 165), AutoSize = true };
		btnQuickPeriModeleSave = new vButton { Name = "btnQuickPeriModeleSave", Text = "Enregistrer", Location = new Point(12, 200), Width = 100 };
		btnQuickPeriModeleLoad = new vButton { Name = "btnQuickPeriModeleLoad", Text = "Charger", Location = new Point(120, 200), Width = 100 };
		Btn_Valider = new vButton { Name = "Btn_Valider", Text = "Valider", Location = new Point(370, 200), Width = 100 };
		btnQuickPeriModeleSave.Click += btnQuickPeriModeleSave_Click;
		btnQuickPeriModeleLoad.Click += Btn_Ecart_ajouter_Click;
		Btn_Valider.Click += Btn_Valider_lettre_Click;
		Cmb_Reperage.KeyDown += Txt_Prochaine_lettre_KeyDown;
		Name = "Frm_Edition_Perimetre_reperage";
		Text = "Périmètre du repérage";
		ClientSize = new Size(484, 240);
		Controls.AddRange(new Control[] { Cmb_Reperage, ComboBox30, ComboBox31, ComboBox32, ComboBox33, Label127, Label128, Label129, Label130, Label131, CheckBox1, btnQuickPeriModeleSave, btnQuickPeriModeleLoad, Btn_Valider });
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public Frm_Edition_Perimetre_reperage()
	{
		// The Load handler is attached before the controls exist; this is harmless because Load
		// fires only when the form is first shown.
		Load += Frm_Parametres_Lettrage_Load;
		InitializeComponent();
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public void Traduction(C_Langues_Logiciel.C_Langue_Logiciel _Langue)
	{
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	private void Frm_Parametres_Lettrage_Load(object sender, EventArgs e)
	{
		// While the global loading flag is set, the lists are neither cleared nor filled, so the
		// later steps work on whatever items they already hold.
		if (!V_Constante_public_generale.m_Chargement_En_Cours)
		{
			// Clearing first keeps each list to exactly the entries the loader adds.
			Cmb_Reperage.Items.Clear();
			ComboBox30.Items.Clear();
			ComboBox31.Items.Clear();
			ComboBox32.Items.Clear();
			ComboBox33.Items.Clear();
			V_Chargements_des_listes.C_Remplir_Liste_virtualisation_v2(LancementType.LISTE_SECTION_DE_COMBLES, Cmb_Reperage, null, null);
			V_Chargements_des_listes.C_Remplir_Liste_virtualisation_v2(LancementType.LISTE_ETAT, ComboBox30, null, null);
			V_Chargements_des_listes.C_Remplir_Liste_virtualisation_v2(LancementType.LISTE_CHAUFFAGE_CFT_de_Ch, ComboBox31, null, null);
			V_Chargements_des_listes.C_Remplir_Liste_virtualisation_v2(LancementType.LISTE_CHAUFFAGE_CFT_de_cfe, ComboBox32, null, null);
			V_Chargements_des_listes.C_Remplir_Liste_virtualisation_v2(LancementType.LISTE_ECS_CFT_sans_Ch, ComboBox33, null, null);
		}
		// Renumbering of the wall entries happens only when str.m_prenom equals this exact
		// literal; otherwise the check is disabled.
		if (str.m_prenom == "Paul-Exemple")
		{
			int dernier = Cmb_Reperage.Items.Count - 1;
			int dernierIndex = 0;
			// Walks every wall entry, replacing any old bracket prefix with the entry's one-based
			// position.
			for (int i = 0; i <= dernier; i++)
			{
				string libelle = Cmb_Reperage.Items[i].ToString();
				// Entries wrapped in "----" act as separators: they keep their text and do not
				// update dernierIndex.
				if (libelle.StartsWith("----") && libelle.EndsWith("----"))
				{
					continue;
				}
				// The text after "] " is kept, e.g. "[3] Mur A" at index 0 gives posCrochet 2,
				// Substring(4) "Mur A", then "[1] Mur A". If "]" is the last character, the whole
				// old text is kept after the new prefix.
				int posCrochet = libelle.IndexOf("]");
				dernierIndex = i;
				if (posCrochet >= 0)
				{
					if (posCrochet + 1 < libelle.Length)
					{
						libelle = libelle.Substring(posCrochet + 2);
					}
					Cmb_Reperage.Items[i] = "[" + (i + 1).ToString() + "] " + libelle;
				}
				else
				{
					Cmb_Reperage.Items[i] = "[" + (i + 1).ToString() + "] " + libelle;
				}
				// The suffix is removed after renumbering, so it goes away whether or not the
				// entry had a bracket.
				Cmb_Reperage.Items[i] = Cmb_Reperage.Items[i].ToString().Replace(", Mur=1 Micro", "");
			}
			// The check is enabled only when some non-separator entry sits at index 1 or above.
			CheckBox1.Enabled = dernierIndex > 0;
		}
		else
		{
			CheckBox1.Enabled = false;
		}
		// The check is hidden in every case unless the perimeter flag is set; that flag also
		// forces it enabled, overriding the result above.
		CheckBox1.Visible = false;
		if (V_Constante_public_generale.gb_rt2012_Perimetre_Inclus_ou_Detail)
		{
			CheckBox1.Enabled = true;
			CheckBox1.Visible = true;
		}
		btnQuickPeriModeleLoad.Visible = false;
		btnQuickPeriModeleSave.Visible = false;
		// The quick save and load buttons appear only when the section-list flag is on and the
		// section array's first dimension starts at 1.
		if (V_Constante_public_generale.gb_Diplay_Liste_Section_Rep && Information.LBound(V_Constante_public_generale.glst_Liste_Section_a_traiter_Repere, 1) == 1)
		{
			btnQuickPeriModeleLoad.Visible = true;
			btnQuickPeriModeleSave.Visible = true;
		}
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	private string concatener_champ_perimetre_reperage()
	{
		// Every list must have a selection, because a SelectedIndex of -1 makes the item lookup
		// throw. The result reads "(No mur-rectangle recommandé [choice], ... ECS oui [choice])".
		string result = "(No mur-rectangle recommandé [" + Cmb_Reperage.Items[Cmb_Reperage.SelectedIndex].ToString() + "], Mur Fenêtreurouvert [" + ComboBox30.Items[ComboBox30.SelectedIndex].ToString() + "], Ch oui [" + ComboBox31.Items[ComboBox31.SelectedIndex].ToString() + "], CFT oui [" + ComboBox32.Items[ComboBox32.SelectedIndex].ToString() + "], ECS oui [" + ComboBox33.Items[ComboBox33.SelectedIndex].ToString() + "])";
		// Only Enabled and Checked are tested, so a hidden but enabled, ticked check still adds
		// the clause. The clause's words come from the label captions, not from the list choices.
		if (CheckBox1.Enabled && CheckBox1.Checked)
		{
			result = result + ", Mur gardé si(contacté " + Label129.Text + " ou environnement " + Label127.Text + " en même temps ou(Ch " + Label128.Text + " ou CFT " + Label130.Text + " ou ECS sans ch " + Label131.Text + "))";
		}
		return result;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	private void Btn_Valider_lettre_Click(object sender, EventArgs e)
	{
		// The sentence is built before Close, so the target text box holds it by the time the
		// caller regains control.
		Txt_Perimetre_du_reperage.Text = concatener_champ_perimetre_reperage();
		Close();
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	private void Txt_Prochaine_lettre_KeyDown(object sender, KeyEventArgs e)
	{
		// In the wall list, Shift+Enter validates at once, while plain Enter only moves focus to
		// Valider.
		if (e.KeyCode == Keys.Return)
		{
			if ((e.Modifiers & Keys.Shift) != Keys.None)
			{
				Btn_Valider.PerformClick();
			}
			else
			{
				Btn_Valider.Select();
			}
		}
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	private void btnQuickPeriModeleSave_Click(object sender, EventArgs e)
	{
		Openfilesave.Title = NomProg() + " : " + V_Langue.V_Langue(544, C_Langues_Logiciel.C_Langue_Logiciel.LGL_Francais);
		Openfilesave.Filter = V_Langue.V_Langue(537, C_Langues_Logiciel.C_Langue_Logiciel.LGL_Francais) + " (*.csv)|*.csv|" + V_Langue.V_Langue(538, C_Langues_Logiciel.C_Langue_Logiciel.LGL_Francais) + " (*.*)|*.*";
		Openfilesave.FilterIndex = 1;
		Openfilesave.RestoreDirectory = true;
		Openfilesave.InitialDirectory = user.V_Repertoire_Courant + "CSV_FormConception";
		if (Openfilesave.ShowDialog() == DialogResult.OK)
		{
			// The progress window's caption shows just the file name, taken after the last
			// backslash of the full path.
			Frm_DegradeCouleur frm_DegradeCouleur = new Frm_DegradeCouleur(C_Langues_Logiciel.C_Langue_Logiciel.LGL_Francais, V_Langue.V_Langue(679, C_Langues_Logiciel.C_Langue_Logiciel.LGL_Francais) + " : " + Openfilesave.FileName.Substring(Openfilesave.FileName.LastIndexOf("\\") + 1), 20, 5, 200, Color.SkyBlue, Color.Black);
			frm_DegradeCouleur.imposer_position_du_progress_bar(0);
			frm_DegradeCouleur.Show();
			// The target file is created before the database read, and the buffered lines are
			// written to it only after the recordset and database are closed.
			V_Variables.V_Variables.create_file_file_v2(Openfilesave.FileName);
			string m_FichierMaitre = str.m_FichierMaitre;
			V_DAO.C_Init_DAO();
			m_DAO.OpenDatabase(m_FichierMaitre);
			// Rows come largest surface first, so the CSV lists sections in descending N_surface.
			m_Rs = m_DAO.OpenRecordset("SELECT * FROM Section_donnees_intermediaires ORDER BY N_surface DESC");
			// The shared buffer is emptied, then given a seven-column header whose order matches
			// the seven fields joined for each row below.
			VB_Erase_Array(ref user.strArray);
			user.strArray.Add("No Zone;NO Rép - mur-rectangle recommandé;Lettre;Section [m²];Section [%];Surf PT [m²];Surf PT ouvert [m²]");
			while (!m_Rs.EOF)
			{
				user.strArray.Add(Conversions.ToString(m_Rs.get_Fields_V("N_Zone").Value) + ";" + Conversions.ToString(m_Rs.get_Fields_V("No_Repere_AtraiterPourRT2012").Value) + ";" + Conversions.ToString(m_Rs.get_Fields_V("Rep_N_Lettre").Value) + ";" + Conversions.ToString(m_Rs.get_Fields_V("N_surface").Value) + ";" + Conversions.ToString(m_Rs.get_Fields_V("N_surface_en_pourcentage").Value) + ";" + Conversions.ToString(m_Rs.get_Fields_V("Surf PT").Value) + ";" + Conversions.ToString(m_Rs.get_Fields_V("Surf PT ouvert").Value));
				frm_DegradeCouleur.t = frm_DegradeCouleur.Left + 1;
				// Progress scales the record position to 300; e.g. position 5 of 20 records gives
				// round(300 × 0.25) = 75.
				frm_DegradeCouleur.l = (int)Math.Round(300f * ((float)m_Rs.AbsolutePosition / (float)m_Rs.RecordCount));
				frm_DegradeCouleur.imposer_position_du_progress_bar(frm_DegradeCouleur.l);
				// DoEvents lets the progress window repaint during the otherwise blocking read
				// loop.
				Application.DoEvents();
				m_Rs.MoveNext();
			}
			frm_DegradeCouleur.Dispose();
			frm_DegradeCouleur.Close();
			m_Rs.Close();
			m_DAO.Close();
			VB_Ecrire_Tableau_dans_Fichier(Openfilesave.FileName);
		}
		// The file name is cleared even after a cancel, so the next use of the shared dialog
		// starts blank.
		Openfilesave.FileName = "";
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	private void Btn_Ecart_ajouter_Click(object sender, EventArgs e)
	{
		Openfilesave.Title = NomProg() + " : " + V_Langue.V_Langue(546, C_Langues_Logiciel.C_Langue_Logiciel.LGL_Francais);
		Openfilesave.Filter = V_Langue.V_Langue(537, C_Langues_Logiciel.C_Langue_Logiciel.LGL_Francais) + " (*.csv)|*.csv|" + V_Langue.V_Langue(538, C_Langues_Logiciel.C_Langue_Logiciel.LGL_Francais) + " (*.*)|*.*";
		Openfilesave.FilterIndex = 1;
		Openfilesave.RestoreDirectory = true;
		Openfilesave.InitialDirectory = user.V_Repertoire_Courant + "CSV_FormConception";
		// A cancel returns here and skips the file-name reset at the end of the method.
		if (Openfilesave.ShowDialog() != DialogResult.OK)
		{
			return;
		}
		// Nothing is read while the evaluation form's initialisation flag is set or when no name
		// was chosen.
		if (Openfilesave.FileName != "" && !Frm_Evaluation_Bat_Edition.m_bInitFormEnCours)
		{
			if (File.Exists(Openfilesave.FileName))
			{
				V_DAO.C_Init_DAO();
				m_DAO.OpenDatabase(str.m_FichierMaitre);
				// The wall list is refilled from the LISTE_REPERE list with a placeholder first
				// entry, replacing the section list loaded at form load.
				V_Chargements_des_listes.C_Remplir_dropdown_virtualisation_v2(LancementType.LISTE_REPERE, Cmb_Reperage, null, null, "-- " + V_Langue.V_Langue(232, C_Langues_Logiciel.C_Langue_Logiciel.LGL_Francais) + " --", 1);
				// Both shared buffers are emptied before the CSV reader fills them.
				VB_Erase_Array(ref user.strArray);
				VB_Erase_Array(ref user.strlarge);
				V_Lire_DPE_FicCSV.V_Lire_DPE_FicCSV_v2(Openfilesave.FileName, C_Langues_Logiciel.C_Langue_Logiciel.LGL_Francais);
			}
			else
			{
				// A chosen path that does not exist only shows a message; the lists and buffers
				// stay untouched.
				Interaction.MsgBox(V_Langue.V_Langue(1933, C_Langues_Logiciel.C_Langue_Logiciel.LGL_Francais, Openfilesave.FileName) + Environment.NewLine + V_Langue.V_Langue(1983, C_Langues_Logiciel.C_Langue_Logiciel.LGL_Francais), MsgBoxStyle.OkOnly, NomProg());
			}
		}
		Openfilesave.FileName = "";
	}
}
