namespace Torlavo.mDPE
{
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    internal partial class Frame04Pont : System.Windows.Forms.Form
    {
        private System.ComponentModel.IContainer components;

        [System.Diagnostics.DebuggerNonUserCode()]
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

        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            // The controls that the screen's code uses, the eight rows of the thermal-bridge results
            // and the windows' grid.
            _VTabControl1 = new VIBlend.WinForms.Controls.vTabControl { Name = "VTabControl1", Location = new System.Drawing.Point(0, 0), Size = new System.Drawing.Size(800, 450), Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right };
            _VTabPageDefinition = new VIBlend.WinForms.Controls.vTabPage { Name = "VTabPageDefinition", Text = "Définition" };
            _VTabPageMenuiseries = new VIBlend.WinForms.Controls.vTabPage { Name = "VTabPageMenuiseries", Text = "Menuiseries" };
            _VTabPageCommentaires = new VIBlend.WinForms.Controls.vTabPage { Name = "VTabPageCommentaires", Text = "Commentaires" };
            _Composants = new System.Windows.Forms.DataGridViewTextBoxColumn { Name = "Composants", HeaderText = "Composants", ReadOnly = true, Width = 300 };
            _DTGVPonts_thermiques = new System.Windows.Forms.DataGridView { Name = "DTGVPonts_thermiques", Dock = System.Windows.Forms.DockStyle.Fill, AllowUserToAddRows = false, RowHeadersVisible = false };
            _DTGVPonts_thermiques.Columns.AddRange(_Composants, new System.Windows.Forms.DataGridViewTextBoxColumn { Name = "Valeur", HeaderText = "Valeur", Width = 150 });
            foreach (string ligne in new[] { "Linéaire (m)", "Plancher bas - Mur (W/K)", "Plancher intermédiaire lourd - Mur (W/K)", "Plancher haut lourd - Mur (W/K)", "Refend - Mur (W/K)", "Menuiserie - Mur (W/K)", "Déperdition (W/K)", "PSI (W/(m.K))" })
                _DTGVPonts_thermiques.Rows.Add(ligne, null);
            _DTGV_Menuiserie_Nom = new System.Windows.Forms.DataGridViewTextBoxColumn { Name = "DTGV_Menuiserie_Nom", HeaderText = "Menuiserie", Width = 200 };
            _DTGV_Menuiserie_Lineaire = new System.Windows.Forms.DataGridViewTextBoxColumn { Name = "DTGV_Menuiserie_Lineaire", HeaderText = "Linéaire" };
            _DTGV_Menuiserie_PSI = new System.Windows.Forms.DataGridViewTextBoxColumn { Name = "DTGV_Menuiserie_PSI", HeaderText = "PSI" };
            _DTGV_Menuiserie_Coeffb = new System.Windows.Forms.DataGridViewTextBoxColumn { Name = "DTGV_Menuiserie_Coeffb", HeaderText = "b" };
            _DTGV_Menuiserie_Résultat = new System.Windows.Forms.DataGridViewTextBoxColumn { Name = "DTGV_Menuiserie_Résultat", HeaderText = "Résultat" };
            _DTGV_Menuiserie_Paroie = new System.Windows.Forms.DataGridViewTextBoxColumn { Name = "DTGV_Menuiserie_Paroie", HeaderText = "Paroi" };
            _DTGV_Menuiserie = new System.Windows.Forms.DataGridView { Name = "DTGV_Menuiserie", Dock = System.Windows.Forms.DockStyle.Fill, AllowUserToAddRows = false, RowHeadersVisible = false };
            // The rows are made with a first empty cell before the name: a narrow first column.
            _DTGV_Menuiserie.Columns.AddRange(new System.Windows.Forms.DataGridViewTextBoxColumn { Name = "DTGV_Menuiserie_Selection", HeaderText = "", Width = 20 }, _DTGV_Menuiserie_Nom, _DTGV_Menuiserie_Lineaire, _DTGV_Menuiserie_PSI, _DTGV_Menuiserie_Coeffb, _DTGV_Menuiserie_Résultat, _DTGV_Menuiserie_Paroie);
            _Txt_Descriptif_Composants = new System.Windows.Forms.TextBox { Name = "Txt_Descriptif_Composants", Multiline = true, Location = new System.Drawing.Point(10, 10), Size = new System.Drawing.Size(500, 120) };
            _Txt_Descriptif_ADEME = new System.Windows.Forms.TextBox { Name = "Txt_Descriptif_ADEME", Multiline = true, Location = new System.Drawing.Point(10, 140), Size = new System.Drawing.Size(500, 120) };
            _Btn_Txt_Descriptif_Composants = new VIBlend.WinForms.Controls.vButton { Name = "Btn_Txt_Descriptif_Composants", Text = "Commentaires", Location = new System.Drawing.Point(520, 10), Size = new System.Drawing.Size(120, 25) };
            _Txt_nom_photo = new System.Windows.Forms.TextBox { Name = "Txt_nom_photo", Location = new System.Drawing.Point(10, 270), Size = new System.Drawing.Size(360, 20) };
            _btn_lier_photo = new VIBlend.WinForms.Controls.vButton { Name = "btn_lier_photo", Text = "Lier une photo", Location = new System.Drawing.Point(380, 268), Size = new System.Drawing.Size(120, 25) };
            _PictureBox1 = new System.Windows.Forms.PictureBox { Name = "PictureBox1", Location = new System.Drawing.Point(520, 140), Size = new System.Drawing.Size(200, 150) };
            _TextBox1 = new System.Windows.Forms.TextBox { Name = "TextBox1", ReadOnly = true, Location = new System.Drawing.Point(10, 460), Size = new System.Drawing.Size(40, 20) };
            _TextBox2 = new System.Windows.Forms.TextBox { Name = "TextBox2", Location = new System.Drawing.Point(10, 300), Size = new System.Drawing.Size(360, 20) };
            _Btn_importation_Lineaire_murs = new VIBlend.WinForms.Controls.vButton { Name = "Btn_importation_Lineaire_murs", Text = "Linéaires des murs", Location = new System.Drawing.Point(60, 458), Size = new System.Drawing.Size(140, 25) };
            _Btnvalider = new VIBlend.WinForms.Controls.vButton { Name = "Btnvalider", Text = "Valider", Location = new System.Drawing.Point(350, 445), Size = new System.Drawing.Size(100, 30) };
            SuspendLayout();

            _VTabPageDefinition.Controls.Add(_DTGVPonts_thermiques);
            _VTabPageMenuiseries.Controls.Add(_DTGV_Menuiserie);
            _VTabPageCommentaires.Controls.AddRange(new System.Windows.Forms.Control[] { _Txt_Descriptif_Composants, _Txt_Descriptif_ADEME, _Btn_Txt_Descriptif_Composants, _Txt_nom_photo, _btn_lier_photo, _PictureBox1, _TextBox2 });
            _VTabControl1.TabPages.Add(_VTabPageDefinition);
            _VTabControl1.TabPages.Add(_VTabPageMenuiseries);
            _VTabControl1.TabPages.Add(_VTabPageCommentaires);
            Controls.AddRange(new System.Windows.Forms.Control[] { _VTabControl1, _Btnvalider, _TextBox1, _Btn_importation_Lineaire_murs });
            _Btnvalider.Click += Btnvalider_Click;
            _btn_lier_photo.Click += btn_lier_photo_Click;
            _Btn_Txt_Descriptif_Composants.Click += btn_commentaires;
            _Btn_importation_Lineaire_murs.Click += Btn_importation_Lineaire_murs_Click;
            Resize += Frame04Pont_Resize;
            Name = "Frame04Pont";
            Text = "Ponts thermiques";
            ClientSize = new System.Drawing.Size(800, 600);
            ResumeLayout(false);
        }
        private System.Windows.Forms.DataGridView _DTGVPonts_thermiques;

        internal virtual System.Windows.Forms.DataGridView DTGVPonts_thermiques
        {
            get
            {
                return _DTGVPonts_thermiques;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _DTGVPonts_thermiques = value;
            }
        }

        private System.Windows.Forms.Label _Label1;

        internal virtual System.Windows.Forms.Label Label1
        {
            get
            {
                return _Label1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Label1 = value;
            }
        }

        private VIBlend.WinForms.Controls.vButton _Btnvalider;

        internal virtual VIBlend.WinForms.Controls.vButton Btnvalider
        {
            get
            {
                return _Btnvalider;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Btnvalider = value;
            }
        }

        private VIBlend.WinForms.Controls.vTabControl _VTabControl1;

        internal virtual VIBlend.WinForms.Controls.vTabControl VTabControl1
        {
            get
            {
                return _VTabControl1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _VTabControl1 = value;
            }
        }

        private VIBlend.WinForms.Controls.vTabPage _VTabPageDefinition;

        internal virtual VIBlend.WinForms.Controls.vTabPage VTabPageDefinition
        {
            get
            {
                return _VTabPageDefinition;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _VTabPageDefinition = value;
            }
        }

        private VIBlend.WinForms.Controls.vTabPage _VTabPageNotice;

        internal virtual VIBlend.WinForms.Controls.vTabPage VTabPageNotice
        {
            get
            {
                return _VTabPageNotice;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _VTabPageNotice = value;
            }
        }

        private VIBlend.WinForms.Controls.vTabPage _VTabPageAide;

        internal virtual VIBlend.WinForms.Controls.vTabPage VTabPageAide
        {
            get
            {
                return _VTabPageAide;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _VTabPageAide = value;
            }
        }

        private System.Windows.Forms.TextBox _TextBox1;

        internal virtual System.Windows.Forms.TextBox TextBox1
        {
            get
            {
                return _TextBox1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _TextBox1 = value;
            }
        }

        private System.Windows.Forms.Label _Label3;

        internal virtual System.Windows.Forms.Label Label3
        {
            get
            {
                return _Label3;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Label3 = value;
            }
        }

        private System.Windows.Forms.Label _Label2;

        internal virtual System.Windows.Forms.Label Label2
        {
            get
            {
                return _Label2;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Label2 = value;
            }
        }

        private System.Windows.Forms.PictureBox _PictureBox1;

        internal virtual System.Windows.Forms.PictureBox PictureBox1
        {
            get
            {
                return _PictureBox1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _PictureBox1 = value;
            }
        }

        private System.Windows.Forms.TextBox _TextBox2;

        internal virtual System.Windows.Forms.TextBox TextBox2
        {
            get
            {
                return _TextBox2;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _TextBox2 = value;
            }
        }

        private System.Windows.Forms.PictureBox _PictureBox2;

        internal virtual System.Windows.Forms.PictureBox PictureBox2
        {
            get
            {
                return _PictureBox2;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _PictureBox2 = value;
            }
        }

        private System.Windows.Forms.DataGridViewTextBoxColumn _Composants;

        internal virtual System.Windows.Forms.DataGridViewTextBoxColumn Composants
        {
            get
            {
                return _Composants;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Composants = value;
            }
        }

        private VIBlend.WinForms.Controls.vTabPage _VTabPageCommentaires;

        internal virtual VIBlend.WinForms.Controls.vTabPage VTabPageCommentaires
        {
            get
            {
                return _VTabPageCommentaires;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _VTabPageCommentaires = value;
            }
        }

        private System.Windows.Forms.TextBox _Txt_Descriptif_Composants;

        internal virtual System.Windows.Forms.TextBox Txt_Descriptif_Composants
        {
            get
            {
                return _Txt_Descriptif_Composants;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Txt_Descriptif_Composants = value;
            }
        }

        private VIBlend.WinForms.Controls.vButton _Btn_Txt_Descriptif_Composants;

        private VIBlend.WinForms.Controls.vButton Btn_Txt_Descriptif_Composants
        {
            get
            {
                return _Btn_Txt_Descriptif_Composants;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Btn_Txt_Descriptif_Composants = value;
            }
        }

        private VIBlend.WinForms.Controls.vButton _Btn_Txt_Descriptif_ADEME;

        private VIBlend.WinForms.Controls.vButton Btn_Txt_Descriptif_ADEME
        {
            get
            {
                return _Btn_Txt_Descriptif_ADEME;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Btn_Txt_Descriptif_ADEME = value;
            }
        }

        private System.Windows.Forms.TextBox _Txt_Descriptif_ADEME;

        internal virtual System.Windows.Forms.TextBox Txt_Descriptif_ADEME
        {
            get
            {
                return _Txt_Descriptif_ADEME;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Txt_Descriptif_ADEME = value;
            }
        }

        private System.Windows.Forms.Label _Lbl_Descriptif_Composants;

        internal virtual System.Windows.Forms.Label Lbl_Descriptif_Composants
        {
            get
            {
                return _Lbl_Descriptif_Composants;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Lbl_Descriptif_Composants = value;
            }
        }

        private System.Windows.Forms.Label _Lbl_Txt_Descriptif_ADEME;

        internal virtual System.Windows.Forms.Label Lbl_Txt_Descriptif_ADEME
        {
            get
            {
                return _Lbl_Txt_Descriptif_ADEME;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Lbl_Txt_Descriptif_ADEME = value;
            }
        }

        private VIBlend.WinForms.Controls.vButton _btn_lier_photo;

        internal virtual VIBlend.WinForms.Controls.vButton btn_lier_photo
        {
            get
            {
                return _btn_lier_photo;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _btn_lier_photo = value;
            }
        }

        private System.Windows.Forms.TextBox _Txt_nom_photo;

        internal virtual System.Windows.Forms.TextBox Txt_nom_photo
        {
            get
            {
                return _Txt_nom_photo;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Txt_nom_photo = value;
            }
        }

        private System.Windows.Forms.Label _Label14;

        internal virtual System.Windows.Forms.Label Label14
        {
            get
            {
                return _Label14;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Label14 = value;
            }
        }

        private VIBlend.WinForms.Controls.vButton _Btn_importation_Lineaire_murs;

        internal virtual VIBlend.WinForms.Controls.vButton Btn_importation_Lineaire_murs
        {
            get
            {
                return _Btn_importation_Lineaire_murs;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _Btn_importation_Lineaire_murs = value;
            }
        }

        private VIBlend.WinForms.Controls.vTabPage _VTabPageMenuiseries;

        internal virtual VIBlend.WinForms.Controls.vTabPage VTabPageMenuiseries
        {
            get
            {
                return _VTabPageMenuiseries;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _VTabPageMenuiseries = value;
            }
        }

        private System.Windows.Forms.DataGridView _DTGV_Menuiserie;

        internal virtual System.Windows.Forms.DataGridView DTGV_Menuiserie
        {
            get
            {
                return _DTGV_Menuiserie;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _DTGV_Menuiserie = value;
            }
        }

        private System.Windows.Forms.DataGridViewTextBoxColumn _DTGV_Menuiserie_Nom;

        internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Menuiserie_Nom
        {
            get
            {
                return _DTGV_Menuiserie_Nom;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _DTGV_Menuiserie_Nom = value;
            }
        }

        private System.Windows.Forms.DataGridViewTextBoxColumn _DTGV_Menuiserie_Lineaire;

        internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Menuiserie_Lineaire
        {
            get
            {
                return _DTGV_Menuiserie_Lineaire;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _DTGV_Menuiserie_Lineaire = value;
            }
        }

        private System.Windows.Forms.DataGridViewTextBoxColumn _DTGV_Menuiserie_PSI;

        internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Menuiserie_PSI
        {
            get
            {
                return _DTGV_Menuiserie_PSI;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _DTGV_Menuiserie_PSI = value;
            }
        }

        private System.Windows.Forms.DataGridViewTextBoxColumn _DTGV_Menuiserie_Coeffb;

        internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Menuiserie_Coeffb
        {
            get
            {
                return _DTGV_Menuiserie_Coeffb;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _DTGV_Menuiserie_Coeffb = value;
            }
        }

        private System.Windows.Forms.DataGridViewTextBoxColumn _DTGV_Menuiserie_Résultat;

        internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Menuiserie_Résultat
        {
            get
            {
                return _DTGV_Menuiserie_Résultat;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _DTGV_Menuiserie_Résultat = value;
            }
        }

        private System.Windows.Forms.DataGridViewTextBoxColumn _DTGV_Menuiserie_Paroie;

        internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Menuiserie_Paroie
        {
            get
            {
                return _DTGV_Menuiserie_Paroie;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _DTGV_Menuiserie_Paroie = value;
            }
        }
    }
}
