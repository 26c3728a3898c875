using System.Drawing;
using System.Windows.Forms;
using VIBlend.WinForms.Controls;

namespace Torlavo.lib.Impression
{
    // The designer code of the printing window: the controls that its code uses, on the fields that
    // Frm_Impression.cs declares for them, and the handlers that Frm_Impression.Methodes.cs holds. Tabs: the
    // office's report models, the dossier's (field) report models, the warnings.
    internal partial class Frm_Impression
    {
        private vTabPage _TabPageWarnings;
        private Label _Label_TexteDeBloquage;
        private Label _Label_TexteDeBloquageAdmin;
        private Panel _Pnl_Partie_terrain;
        private NumericUpDown _Lbl_Nbr_Impression;

        internal vTabControl TabCtrl { get => _TabCtrl; set => _TabCtrl = value; }
        internal vTabPage TabPageAdministratif { get => _TabPageAdministratif; set => _TabPageAdministratif = value; }
        internal vTabPage TabPageDossier { get => _TabPageDossier; set => _TabPageDossier = value; }
        internal vTabPage TabPageWarnings { get => _TabPageWarnings; set => _TabPageWarnings = value; }
        internal DataGridView DTGV_Modeles_Admin { get => _DTGV_Modeles_Admin; set => _DTGV_Modeles_Admin = value; }
        internal DataGridView DTGV_Modeles_Terrain { get => _DTGV_Modeles_Terrain; set => _DTGV_Modeles_Terrain = value; }
        internal vButton BtnGenrapportsAdmin { get => _BtnGenrapportsAdmin; set => _BtnGenrapportsAdmin = value; }
        internal vButton BtnGenRappTerr { get => _BtnGenRappTerr; set => _BtnGenRappTerr = value; }
        internal vButton BtnAjoutAdmin { get => _BtnAjoutAdmin; set => _BtnAjoutAdmin = value; }
        internal vButton BtnAjoutTerr { get => _BtnAjoutTerr; set => _BtnAjoutTerr = value; }
        internal Label Label_TexteDeBloquage { get => _Label_TexteDeBloquage; set => _Label_TexteDeBloquage = value; }
        internal Label Label_TexteDeBloquageAdmin { get => _Label_TexteDeBloquageAdmin; set => _Label_TexteDeBloquageAdmin = value; }
        internal Panel Pnl_Partie_terrain { get => _Pnl_Partie_terrain; set => _Pnl_Partie_terrain = value; }
        internal NumericUpDown Lbl_Nbr_Impression { get => _Lbl_Nbr_Impression; set => _Lbl_Nbr_Impression = value; }

        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            TabCtrl = new vTabControl { Dock = DockStyle.Fill };
            TabPageAdministratif = new vTabPage { Text = "Administratif" };
            TabPageDossier = new vTabPage { Text = "Dossier" };
            TabPageWarnings = new vTabPage { Text = "Avertissements" };
            SuspendLayout();

            DTGV_Modeles_Admin = Grille_modeles("admin", out _DTGV_Modeles_Admin_Chk, out _DTGV_Modeles_Admin_Type_rapport, out _DTGV_Modeles_Admin_Nom,
                out _DTGV_Modeles_Admin_Nom_Fichier, out _DTGV_Modeles_Admin_Code, out _DTGV_Modeles_Admin_Statut, out _DTGV_Modeles_Admin_erreur, out _DTGV_Modeles_Admin_Ico);
            DTGV_Modeles_Admin.CellClick += DTGV_Modeles_Admin_CellClick;
            DTGV_Modeles_Admin.CellContentClick += DTGV_Modeles_Admin_CellContentClick;
            DTGV_Modeles_Admin.CellMouseClick += DTGV_Modeles_Admin_CellMouseClick;
            DTGV_Modeles_Admin.KeyUp += DTGV_Modeles_Admin_KeyUp;
            BtnGenrapportsAdmin = new vButton { Text = "Générer les rapports", Dock = DockStyle.Bottom, Height = 32 };
            BtnGenrapportsAdmin.Click += BtnGenrapportsAdmin_Click;
            BtnAjoutAdmin = new vButton { Text = "Ajouter un modèle", Dock = DockStyle.Bottom, Height = 32 };
            BtnAjoutAdmin.Click += BtnAjoutAdmin_Click;
            BtnAjoutAdmin.MouseClick += BtnAjoutAdmin_MouseClick;
            Label_TexteDeBloquageAdmin = new Label { Dock = DockStyle.Top, Visible = false, ForeColor = Color.Red, Text = "Impression bloquée" };
            TabPageAdministratif.Controls.Add(DTGV_Modeles_Admin);
            TabPageAdministratif.Controls.Add(Label_TexteDeBloquageAdmin);
            TabPageAdministratif.Controls.Add(BtnAjoutAdmin);
            TabPageAdministratif.Controls.Add(BtnGenrapportsAdmin);

            DTGV_Modeles_Terrain = Grille_modeles("terrain", out _DTGV_Modeles_Terrain_Chk, out _DTGV_Modeles_Terrain_Type_rapport, out _DTGV_Modeles_Terrain_Nom,
                out _DTGV_Modeles_Terrain_Nom_Fichier, out _DTGV_Modeles_Terrain_Code, out _DTGV_Modeles_Terrain_Statut, out _DTGV_Modeles_Terrain_erreur, out _DTGV_Modeles_Terrain_Ico);
            DTGV_Modeles_Terrain.CellClick += DTGV_Modeles_Terrain_CellClick;
            DTGV_Modeles_Terrain.CellContentClick += DTGV_Modeles_Terrain_CellContentClick;
            DTGV_Modeles_Terrain.KeyUp += DTGV_Modeles_Terrain_KeyUp;
            BtnGenRappTerr = new vButton { Text = "Générer les rapports", Dock = DockStyle.Bottom, Height = 32 };
            BtnAjoutTerr = new vButton { Text = "Ajouter un modèle", Dock = DockStyle.Bottom, Height = 32 };
            BtnAjoutTerr.Click += BtnAjoutTerr_Click;
            BtnAjoutTerr.MouseClick += BtnAjoutTerr_MouseClick;
            Label_TexteDeBloquage = new Label { Dock = DockStyle.Top, Visible = false, ForeColor = Color.Red, Text = "Impression bloquée" };
            Pnl_Partie_terrain = new Panel { Dock = DockStyle.Fill };
            Pnl_Partie_terrain.Controls.Add(DTGV_Modeles_Terrain);
            Pnl_Partie_terrain.Controls.Add(Label_TexteDeBloquage);
            Pnl_Partie_terrain.Controls.Add(BtnAjoutTerr);
            Pnl_Partie_terrain.Controls.Add(BtnGenRappTerr);
            TabPageDossier.Controls.Add(Pnl_Partie_terrain);

            Lbl_Nbr_Impression = new NumericUpDown { Location = new Point(5, 30), Minimum = 0, Maximum = 99 };
            TabPageWarnings.Controls.Add(Lbl_Nbr_Impression);

            TabCtrl.TabPages.Add(TabPageAdministratif);
            TabCtrl.TabPages.Add(TabPageDossier);
            TabCtrl.TabPages.Add(TabPageWarnings);
            TabCtrl.SelectedIndexChanged += TabCtrl_SelectedIndexChanged;
            Controls.Add(TabCtrl);
            ClientSize = new Size(900, 560);
            Name = "Frm_Impression";
            Text = "Impression";
            Load += CtrlImpressionV1_Load;
            Activated += Frm_Impression_Activated;
            FormClosing += Frm_Impression_FormClosing;
            FormClosed += Frm_Impression_FormClosed;
            Resize += Frm_Impression_Resize;
            ResumeLayout(false);
        }

        /// <summary>
        /// A grid of report models; its columns carry the names that the code looks up
        /// (Chk_choix_…, Nom_…, Ico_op_…, and Ecrire_…, the model's write flag).
        /// </summary>
        private static DataGridView Grille_modeles(string suffixe, out DataGridViewCheckBoxColumn chk, out DataGridViewTextBoxColumn type, out DataGridViewTextBoxColumn nom,
            out DataGridViewTextBoxColumn fichier, out DataGridViewTextBoxColumn code, out DataGridViewTextBoxColumn statut, out DataGridViewTextBoxColumn erreur, out DataGridViewImageColumn ico)
        {
            chk = new DataGridViewCheckBoxColumn { Name = "Chk_choix_" + suffixe, HeaderText = "", Width = 30 };
            type = new DataGridViewTextBoxColumn { Name = "Type_rapport_" + suffixe, HeaderText = "Type", ReadOnly = true };
            nom = new DataGridViewTextBoxColumn { Name = "Nom_" + suffixe, HeaderText = "Modèle", ReadOnly = true, AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill };
            fichier = new DataGridViewTextBoxColumn { Name = "Nom_Fichier_" + suffixe, HeaderText = "Fichier", ReadOnly = true };
            code = new DataGridViewTextBoxColumn { Name = "Code_" + suffixe, HeaderText = "Code", ReadOnly = true };
            statut = new DataGridViewTextBoxColumn { Name = "Statut_" + suffixe, HeaderText = "Statut", ReadOnly = true };
            erreur = new DataGridViewTextBoxColumn { Name = "erreur_" + suffixe, HeaderText = "Erreur", ReadOnly = true };
            ico = new DataGridViewImageColumn { Name = "Ico_op_" + suffixe, HeaderText = "", Width = 30 };
            var ecrire = new DataGridViewCheckBoxColumn { Name = "Ecrire_" + suffixe, Visible = false };
            var grille = new DataGridView { Name = "DTGV_Modeles_" + suffixe, Dock = DockStyle.Fill, AllowUserToAddRows = false, RowHeadersVisible = false,
                SelectionMode = DataGridViewSelectionMode.FullRowSelect };
            grille.Columns.AddRange(new DataGridViewColumn[] { chk, type, nom, fichier, code, statut, erreur, ico, ecrire });
            return grille;
        }
    }
}
