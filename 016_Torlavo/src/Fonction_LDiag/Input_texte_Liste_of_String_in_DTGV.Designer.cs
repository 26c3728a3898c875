namespace Torlavo.Fonction_LDiag
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    internal partial class Input_texte_Liste_of_String_in_DTGV : global::System.Windows.Forms.Form
    {
        private global::System.ComponentModel.IContainer components;
        [global::System.Runtime.CompilerServices.AccessedThroughProperty("DtgvPiecesDescripM1")]
        private global::System.Windows.Forms.DataGridView _DtgvPiecesDescripM1;
        [global::System.Runtime.CompilerServices.AccessedThroughProperty("Btn_selectionner")]
        private global::System.Windows.Forms.Button _Btn_selectionner;
        [global::System.Runtime.CompilerServices.AccessedThroughProperty("Btn_checked_all")]
        private global::System.Windows.Forms.Button _Btn_checked_all;
        [global::System.Runtime.CompilerServices.AccessedThroughProperty("Btn_checked_none")]
        private global::System.Windows.Forms.Button _Btn_checked_none;
        [global::System.Runtime.CompilerServices.AccessedThroughProperty("DtgvPiecesDescripM1_ColChk")]
        private global::System.Windows.Forms.DataGridViewCheckBoxColumn _DtgvPiecesDescripM1_ColChk;
        [global::System.Runtime.CompilerServices.AccessedThroughProperty("DtgvPiecesDescripM1_Colpiece")]
        private global::System.Windows.Forms.DataGridViewTextBoxColumn _DtgvPiecesDescripM1_Colpiece;
        [global::System.Runtime.CompilerServices.AccessedThroughProperty("TxtFiltrer")]
        private global::System.Windows.Forms.TextBox _TxtFiltrer;
        [global::System.Runtime.CompilerServices.AccessedThroughProperty("LblRechercher")]
        private global::System.Windows.Forms.Label _LblRechercher;

        //Form remplace la méthode Dispose pour nettoyer la liste des composants.
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components is not null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        //REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        //Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        //Ne la modifiez pas en utilisant l'éditeur de code.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            var resources = new global::System.ComponentModel.ComponentResourceManager(typeof(global::Torlavo.Fonction_LDiag.Input_texte_Liste_of_String_in_DTGV));
            DtgvPiecesDescripM1 = new global::System.Windows.Forms.DataGridView();
            DtgvPiecesDescripM1_ColChk = new global::System.Windows.Forms.DataGridViewCheckBoxColumn();
            DtgvPiecesDescripM1_Colpiece = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            Btn_selectionner = new global::System.Windows.Forms.Button();
            Btn_checked_all = new global::System.Windows.Forms.Button();
            Btn_checked_none = new global::System.Windows.Forms.Button();
            TxtFiltrer = new global::System.Windows.Forms.TextBox();
            LblRechercher = new global::System.Windows.Forms.Label();
            ((global::System.ComponentModel.ISupportInitialize)DtgvPiecesDescripM1).BeginInit();
            SuspendLayout();
            // 
            // System.Windows.Forms.DataGridView1
            // 
            DtgvPiecesDescripM1.AllowUserToAddRows = false;
            DtgvPiecesDescripM1.AllowUserToDeleteRows = false;
            DtgvPiecesDescripM1.AllowUserToResizeColumns = false;
            DtgvPiecesDescripM1.AllowUserToResizeRows = false;
            DtgvPiecesDescripM1.ColumnHeadersHeightSizeMode = global::System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            DtgvPiecesDescripM1.Columns.AddRange(new global::System.Windows.Forms.DataGridViewColumn[] { DtgvPiecesDescripM1_ColChk, DtgvPiecesDescripM1_Colpiece });
            resources.ApplyResources(DtgvPiecesDescripM1, "DtgvPiecesDescripM1");
            DtgvPiecesDescripM1.EditMode = global::System.Windows.Forms.DataGridViewEditMode.EditOnEnter;
            DtgvPiecesDescripM1.Name = "DtgvPiecesDescripM1";
            DtgvPiecesDescripM1.RowHeadersVisible = false;
            DtgvPiecesDescripM1.SelectionMode = global::System.Windows.Forms.DataGridViewSelectionMode.CellSelect;
            DtgvPiecesDescripM1.RowHeadersWidthSizeMode = global::System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing;
            DtgvPiecesDescripM1.RowTemplate.Height = 17;
            // 
            // DtgvPiecesDescripM1_ColChk
            // 
            resources.ApplyResources(DtgvPiecesDescripM1_ColChk, "DtgvPiecesDescripM1_ColChk");
            DtgvPiecesDescripM1_ColChk.Name = "DtgvPiecesDescripM1_ColChk";
            // 
            // DtgvPiecesDescripM1_Colpiece
            // 
            DtgvPiecesDescripM1_Colpiece.AutoSizeMode = global::System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            DtgvPiecesDescripM1_Colpiece.DefaultCellStyle.BackColor = global::System.Drawing.Color.White;
            resources.ApplyResources(DtgvPiecesDescripM1_Colpiece, "DtgvPiecesDescripM1_Colpiece");
            DtgvPiecesDescripM1_Colpiece.Name = "DtgvPiecesDescripM1_Colpiece";
            DtgvPiecesDescripM1_Colpiece.ReadOnly = true;
            // 
            // Btn_selectionner
            // 
            Btn_selectionner.BackColor = global::System.Drawing.Color.FromArgb(0, 192, 0);
            resources.ApplyResources(Btn_selectionner, "Btn_selectionner");
            Btn_selectionner.ForeColor = global::System.Drawing.Color.Black;
            Btn_selectionner.Name = "Btn_selectionner";
            Btn_selectionner.UseVisualStyleBackColor = false;
            // 
            // Btn_checked_all
            // 
            Btn_checked_all.BackColor = global::System.Drawing.Color.FromArgb(0, 192, 192);
            resources.ApplyResources(Btn_checked_all, "Btn_checked_all");
            Btn_checked_all.ForeColor = global::System.Drawing.Color.Black;
            Btn_checked_all.Name = "Btn_checked_all";
            Btn_checked_all.UseVisualStyleBackColor = false;
            // 
            // Btn_checked_none
            // 
            Btn_checked_none.BackColor = global::System.Drawing.Color.FromArgb(224, 224, 0);
            resources.ApplyResources(Btn_checked_none, "Btn_checked_none");
            Btn_checked_none.ForeColor = global::System.Drawing.Color.Black;
            Btn_checked_none.Name = "Btn_checked_none";
            Btn_checked_none.UseVisualStyleBackColor = false;
            // 
            // TxtFiltrer
            // 
            resources.ApplyResources(TxtFiltrer, "TxtFiltrer");
            TxtFiltrer.Name = "TxtFiltrer";
            // 
            // LblRechercher
            // 
            resources.ApplyResources(LblRechercher, "LblRechercher");
            LblRechercher.Name = "LblRechercher";
            // 
            // Input_texte_Liste_of_String_in_DTGV
            // 
            resources.ApplyResources(this, "$this");
            AutoScaleMode = global::System.Windows.Forms.AutoScaleMode.Font;
            BackColor = global::System.Drawing.Color.FromArgb(34, 33, 37);
            Controls.Add(LblRechercher);
            Controls.Add(TxtFiltrer);
            Controls.Add(Btn_checked_none);
            Controls.Add(Btn_checked_all);
            Controls.Add(Btn_selectionner);
            Controls.Add(DtgvPiecesDescripM1);
            ForeColor = global::System.Drawing.Color.Black;
            FormBorderStyle = global::System.Windows.Forms.FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "Input_texte_Liste_of_String_in_DTGV";
            WindowState = global::System.Windows.Forms.FormWindowState.Maximized;
            FormClosing += new global::System.Windows.Forms.FormClosingEventHandler(Input_FormClosing);
            Load += new global::System.EventHandler(Input_texte_Liste_of_String_in_DTGV_Load);
            ((global::System.ComponentModel.ISupportInitialize)DtgvPiecesDescripM1).EndInit();
            ResumeLayout(false);
            PerformLayout();
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        internal virtual global::System.Windows.Forms.DataGridView DtgvPiecesDescripM1
        {
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                return _DtgvPiecesDescripM1;
            }

            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_DtgvPiecesDescripM1 is not null)
                {
                    _DtgvPiecesDescripM1.CellContentClick -= DTGV_Modeles_Admin_CellContentClick;
                    _DtgvPiecesDescripM1.CellMouseDoubleClick -= DtgvPiecesDescripM1_CellDoubleClick;
                    _DtgvPiecesDescripM1.CellMouseClick -= DtgvPiecesDescripM1_CellClick;
                    _DtgvPiecesDescripM1.MouseClick -= DtgvPiecesDescripM1_MouseClick;
                    _DtgvPiecesDescripM1.KeyUp -= DtgvPiecesDescripM1_KeyUp;
                }

                _DtgvPiecesDescripM1 = value;
                if (_DtgvPiecesDescripM1 is not null)
                {
                    _DtgvPiecesDescripM1.CellContentClick += DTGV_Modeles_Admin_CellContentClick;
                    _DtgvPiecesDescripM1.CellMouseDoubleClick += DtgvPiecesDescripM1_CellDoubleClick;
                    _DtgvPiecesDescripM1.CellMouseClick += DtgvPiecesDescripM1_CellClick;
                    _DtgvPiecesDescripM1.MouseClick += DtgvPiecesDescripM1_MouseClick;
                    _DtgvPiecesDescripM1.KeyUp += DtgvPiecesDescripM1_KeyUp;
                }
            }
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        internal virtual global::System.Windows.Forms.Button Btn_selectionner
        {
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                return _Btn_selectionner;
            }

            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_Btn_selectionner is not null)
                    _Btn_selectionner.Click -= Btn_selectionner_Click;
                _Btn_selectionner = value;
                if (_Btn_selectionner is not null)
                    _Btn_selectionner.Click += Btn_selectionner_Click;
            }
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        internal virtual global::System.Windows.Forms.Button Btn_checked_all
        {
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                return _Btn_checked_all;
            }

            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_Btn_checked_all is not null)
                    _Btn_checked_all.Click -= Btn_checked_all_Click;
                _Btn_checked_all = value;
                if (_Btn_checked_all is not null)
                    _Btn_checked_all.Click += Btn_checked_all_Click;
            }
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        internal virtual global::System.Windows.Forms.Button Btn_checked_none
        {
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                return _Btn_checked_none;
            }

            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_Btn_checked_none is not null)
                    _Btn_checked_none.Click -= Btn_checked_none_Click;
                _Btn_checked_none = value;
                if (_Btn_checked_none is not null)
                    _Btn_checked_none.Click += Btn_checked_none_Click;
            }
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        internal virtual global::System.Windows.Forms.DataGridViewCheckBoxColumn DtgvPiecesDescripM1_ColChk
        {
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                return _DtgvPiecesDescripM1_ColChk;
            }

            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _DtgvPiecesDescripM1_ColChk = value;
            }
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        internal virtual global::System.Windows.Forms.DataGridViewTextBoxColumn DtgvPiecesDescripM1_Colpiece
        {
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                return _DtgvPiecesDescripM1_Colpiece;
            }

            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _DtgvPiecesDescripM1_Colpiece = value;
            }
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        internal virtual global::System.Windows.Forms.TextBox TxtFiltrer
        {
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                return _TxtFiltrer;
            }

            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_TxtFiltrer is not null)
                    _TxtFiltrer.TextChanged -= TxtFiltrer_TextChanged;
                _TxtFiltrer = value;
                if (_TxtFiltrer is not null)
                    _TxtFiltrer.TextChanged += TxtFiltrer_TextChanged;
            }
        }

        [global::System.Diagnostics.DebuggerNonUserCode()]
        internal virtual global::System.Windows.Forms.Label LblRechercher
        {
            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                return _LblRechercher;
            }

            [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining | global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _LblRechercher = value;
            }
        }
    }
}
