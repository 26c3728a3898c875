/*
 * Lists supplementary modules in a grid and launches them. InitializeComponent enables a 1 ms
 * timer whose first tick disables it and fills the grid from _C_modules_Supplementaire, so that
 * field must be set before the message loop delivers the tick. Each row keeps the module Id in a
 * hidden column. Clicking column 3 runs the module with its current configuration only, while
 * column 4 also passes Variables.E_Facture._Ptr_E_dossier, _Ptr_E_etablissement and
 * Variables.User_id, with a flag that blocks a second launch.
 */
using Torlavo.Virtualisation.My;

using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Imaging;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
internal partial class Frm_Modif_Missions_Suppl_Liste : Form
{
	[DebuggerNonUserCode()]
	protected override void Dispose(bool disposing)
	{
		try
		{
			// Timer_load_images is created with components as its container, so disposing
			// components also releases the timer.
			if (disposing && components != null)
				components.Dispose();
		}
		finally
		{
			base.Dispose(disposing);
		}
	}


	//Wichtig für den Designer
	//Kann mit dem Designer verändert werden.
	//Der Modifizierte Code wird mit dem nächsten Öffnen im Designer wieder zurückgesetzt.
	//Zum Ändern verwenden Sie das Codemodul.
	[DebuggerStepThrough()]
	private void InitializeComponent()
	{
			this.components = new Container();
			this.DTGV_Liste = new DataGridView();
			this.Timer_load_images = new Timer(components);
			this.Lbl_chargement_en_cours = new Label();
			this.DTGV_Liste_Source = new DataGridViewTextBoxColumn();
			this.DTGV_Liste_Image = new DataGridViewImageColumn();
			this.DTGV_Liste_Module = new DataGridViewTextBoxColumn();
			this.DTGV_Liste_Apercu = new DataGridViewButtonColumn();
			this.DTGV_Liste_ColumnChoisir = new DataGridViewButtonColumn();
			((ISupportInitialize)this.DTGV_Liste).BeginInit();
			base.SuspendLayout();
			DataGridViewCellStyle dataGridViewCellStyle = new DataGridViewCellStyle();
			dataGridViewCellStyle.BackColor = Color.FromArgb(250, 250, 250);
			this.DTGV_Liste.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle;
			this.DTGV_Liste.BackgroundColor = Color.FromArgb(224, 224, 224);
			this.DTGV_Liste.BorderStyle = BorderStyle.Fixed3D;
			this.DTGV_Liste.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			this.DTGV_Liste.Columns.AddRange(new DataGridViewColumn[]
			{
				this.DTGV_Liste_Source,
				this.DTGV_Liste_Image,
				this.DTGV_Liste_Module,
				this.DTGV_Liste_Apercu,
				this.DTGV_Liste_ColumnChoisir
			});
			this.DTGV_Liste.Dock = DockStyle.Fill;
			this.DTGV_Liste.Location = new Point(0, 0);
			this.DTGV_Liste.MultiSelect = false;
			this.DTGV_Liste.Name = "DTGV_Liste";
			DataGridViewCellStyle dataGridViewCellStyle3 = new DataGridViewCellStyle();
			dataGridViewCellStyle3.Alignment = DataGridViewContentAlignment.MiddleLeft;
			dataGridViewCellStyle3.Font = new Font("Microsoft Sans Serif", 9.75f, FontStyle.Regular, GraphicsUnit.Point, 0);
			dataGridViewCellStyle3.SelectionBackColor = Color.FromArgb(33, 150, 243);
			dataGridViewCellStyle3.SelectionForeColor = Color.White;
			dataGridViewCellStyle3.WrapMode = DataGridViewTriState.False;
			this.DTGV_Liste.RowHeadersDefaultCellStyle = dataGridViewCellStyle3;
			this.DTGV_Liste.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders;
			DataGridViewCellStyle dataGridViewCellStyle4 = new DataGridViewCellStyle();
			dataGridViewCellStyle4.BackColor = Color.White;
			dataGridViewCellStyle4.Font = new Font("Microsoft Sans Serif", 9.75f, FontStyle.Regular, GraphicsUnit.Point, 0);
			dataGridViewCellStyle4.ForeColor = Color.Black;
			dataGridViewCellStyle4.SelectionBackColor = Color.FromArgb(33, 150, 243);
			dataGridViewCellStyle4.SelectionForeColor = Color.White;
			dataGridViewCellStyle4.WrapMode = DataGridViewTriState.False;
			this.DTGV_Liste.RowsDefaultCellStyle = dataGridViewCellStyle4;
			this.DTGV_Liste.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
			this.DTGV_Liste.Size = new Size(860, 487);
			this.DTGV_Liste.TabIndex = 15;
			this.DTGV_Liste.TabStop = false;
			this.Timer_load_images.Enabled = true;
			this.Timer_load_images.Interval = 1;
			this.Lbl_chargement_en_cours.AutoSize = true;
			this.Lbl_chargement_en_cours.Location = new Point(431, 240);
			this.Lbl_chargement_en_cours.Name = "Lbl_chargement_en_cours";
			this.Lbl_chargement_en_cours.Size = new Size(113, 13);
			this.Lbl_chargement_en_cours.TabIndex = 16;
			this.Lbl_chargement_en_cours.Text = "Chargement en cours...";
			this.DTGV_Liste_Source.HeaderText = "Liste_Source";
			this.DTGV_Liste_Source.Name = "DTGV_Liste_Source";
			this.DTGV_Liste_Source.ReadOnly = true;
			this.DTGV_Liste_Source.Visible = false;
			this.DTGV_Liste_Image.HeaderText = "Témoin";
			this.DTGV_Liste_Image.Name = "DTGV_Liste_Image";
			this.DTGV_Liste_Image.ReadOnly = true;
			this.DTGV_Liste_Image.Resizable = DataGridViewTriState.False;
			this.DTGV_Liste_Image.Width = 26;
			this.DTGV_Liste_Module.HeaderText = "Module";
			this.DTGV_Liste_Module.Name = "DTGV_Liste_Module";
			this.DTGV_Liste_Module.ReadOnly = true;
			this.DTGV_Liste_Module.Resizable = DataGridViewTriState.False;
			this.DTGV_Liste_Apercu.HeaderText = " ";
			DataGridViewCellStyle dataGridViewCellStyle2 = new DataGridViewCellStyle();
			dataGridViewCellStyle2.BackColor = SystemColors.ButtonFace;
			dataGridViewCellStyle2.NullValue = "Aperçu";
			this.DTGV_Liste_Apercu.DefaultCellStyle = dataGridViewCellStyle2;
			this.DTGV_Liste_Apercu.FlatStyle = FlatStyle.Flat;
			this.DTGV_Liste_Apercu.Name = "DTGV_Liste_Apercu";
			this.DTGV_Liste_Apercu.ReadOnly = true;
			this.DTGV_Liste_Apercu.Text = "Aperçu";
			this.DTGV_Liste_ColumnChoisir.HeaderText = " ";
			this.DTGV_Liste_ColumnChoisir.Name = "DTGV_Liste_ColumnChoisir";
			this.DTGV_Liste_ColumnChoisir.ReadOnly = true;
			this.DTGV_Liste_ColumnChoisir.Resizable = DataGridViewTriState.False;
			this.DTGV_Liste_ColumnChoisir.Text = "Lancer le module";
			this.DTGV_Liste_ColumnChoisir.UseColumnTextForButtonValue = true;
			base.AutoScaleDimensions = new SizeF(6f, 13f);
			base.AutoScaleMode = AutoScaleMode.Font;
			base.AutoSize = true;
			base.ClientSize = new Size(859, 486);
			base.Controls.Add(this.Lbl_chargement_en_cours);
			base.Controls.Add(this.DTGV_Liste);
			base.FormBorderStyle = FormBorderStyle.FixedToolWindow;
			base.Location = new Point(4, 22);
			base.Name = "Frm_Modif_Missions_Suppl_Liste";
			base.StartPosition = FormStartPosition.CenterScreen;
			this.Text = "Missions Supplementaires";
			((ISupportInitialize)this.DTGV_Liste).EndInit();
			base.ResumeLayout(false);
			base.PerformLayout();
    }

    public Frm_Modif_Missions_Suppl_Liste() : base()
    {
        // Cet appel est requis par le concepteur.
        InitializeComponent();
    }
    public void Traduction(Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel _Langue)
    {

    }

    private void Frm_Modif_presta_Load(object sender, EventArgs e)
    {

    }

    private void Timer_load_images_Tick(object sender, EventArgs e)
    {
        // Disabled first so the 1 ms timer fires only once and cannot fire again while the grid is
        // being filled.
        Timer_load_images.Enabled = false;
        Actualiser_DTGV();
    }

    private void Actualiser_DTGV()
    {
        // With no module list, the grid keeps its designed state and the loading label stays
        // visible.
        if (_C_modules_Supplementaire == null)
            return;



        DTGV_Liste.Rows.Clear();

        //chargement des infos modules
        foreach (Torlavo.Fonction_Communes.C_modules_Supplementaire._CModuleInfosSuppl pModule in _C_modules_Supplementaire.ListeModule)
        {
            // After Clear, Rows[0] is the grid's new-row placeholder, which exists because
            // AllowUserToAddRows keeps its default true; cloning it copies the cell layout for
            // each new row.
            DataGridViewRow row = (DataGridViewRow)DTGV_Liste.Rows[0].Clone();

            // The Id stored in the hidden Source column is what the click handlers read back and
            // pass to the module calls.
            row.Cells[DTGV_Liste_Source.Index].Value = pModule.Id;
            row.Cells[DTGV_Liste_Image.Index].Value = Torlavo.Virtualisation.My.Resources.Resources.Valide;
            row.Cells[DTGV_Liste_Module.Index].Value = pModule.Libelle;
            DTGV_Liste.Rows.Add(row);
        }
        Lbl_chargement_en_cours.Visible = false;


    }
    bool Pour_eviter_le_doublon_de_click_sur_ouverture_module_suppl = false;
    private void DTGV_Liste_CellContentClick(object sender, DataGridViewCellEventArgs e)
    {
    }

    private void DTGV_Liste_CellClick(object sender, DataGridViewCellEventArgs e)
    {
        // Header clicks report RowIndex -1, and the row lookups below would fail for them.
        if (e.RowIndex < 0)
            return;
        // The column indexes follow the AddRange order (Source 0, Image 1, Module 2, Apercu 3,
        // ColumnChoisir 4), so reordering the columns changes which button does what.
        if (e.ColumnIndex == 3)//previsu de l'exe
        {
            string module = Convert.ToString(DTGV_Liste.Rows[e.RowIndex].Cells["DTGV_Liste_Source"].Value);
            if (Torlavo.Fonction_Communes.C_modules_Supplementaire.EXISTE_FileExe_loader(module) == false)
            {
                MessageBox.Show(Variables.traduction.Traduction_Chaine("Facture_File_non_trouve").Replace("{Chemin}", module), Variables.traduction.Traduction_Chaine("Information"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            new Torlavo.Fonction_Communes.C_modules_Supplementaire().ExecuterApplication_avec_config(module, Torlavo.Fonction_Communes.C_modules_Supplementaire.ReadFile_Configuration_Courante(module), this);
        }
        if (e.ColumnIndex == 4)//lancer l'exe
        {
            if (Pour_eviter_le_doublon_de_click_sur_ouverture_module_suppl == true)
                return;
            // The flag is set before the file check and cleared both on the missing-file exit and
            // after the launch returns, so a click that arrives while a launch is running is
            // ignored.
            Pour_eviter_le_doublon_de_click_sur_ouverture_module_suppl = true;
            string module = Convert.ToString(DTGV_Liste.Rows[e.RowIndex].Cells["DTGV_Liste_Source"].Value);
            if (Torlavo.Fonction_Communes.C_modules_Supplementaire.EXISTE_FileExe_loader(module) == false)
            {
                MessageBox.Show(Variables.traduction.Traduction_Chaine("Facture_File_non_trouve").Replace("{Chemin}", module), Variables.traduction.Traduction_Chaine("Information"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                Pour_eviter_le_doublon_de_click_sur_ouverture_module_suppl = false;
                return;
            }

            new Torlavo.Fonction_Communes.C_modules_Supplementaire().ExecuterApplication_avec_config(module, Variables.E_Facture._Ptr_E_dossier, Variables.E_Facture._Ptr_E_etablissement, Variables.User_id, Torlavo.Fonction_Communes.C_modules_Supplementaire.ReadFile_Configuration_Courante(module), this);
            Pour_eviter_le_doublon_de_click_sur_ouverture_module_suppl = false;
        }
    }
}
}
