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
