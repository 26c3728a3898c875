using Torlavo.Controles;
using Torlavo.Donnees;
using Torlavo.Fonction_Communes;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Torlavo.Fonctions_Communes;
using Torlavo.Fonctions_Communes.Modules_Partagees;
using VIBlend.WinForms.Controls;
namespace Torlavo.Virtualisation
{
    [DesignerGenerated()]
    public partial class Frm_ChangerZone : Form
    {

        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && this.components != null)
                {
                    this.components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        //Requis par le Concepteur Windows Form
        private IContainer components;

        [AccessedThroughProperty("Label1")]
        private Label _Label1;
        [AccessedThroughProperty("Panel1")]
        private Panel _Panel1;
        [AccessedThroughProperty("Label2")]
        private Label _Label2;
        [AccessedThroughProperty("Label3")]
        private Label _Label3;
        [AccessedThroughProperty("DTGV_Zone_Echange")]
        private DataGridView _DTGV_Zone_Echange;
        [AccessedThroughProperty("btnSaveChoix")]
        private vButton _btnSaveChoix;
        [AccessedThroughProperty("DTGV_Zone_Echange_Labelgroup")]
        private DataGridViewTextBoxColumn _DTGV_Zone_Echange_Labelgroup;
        [AccessedThroughProperty("DTGV_Zone_Echange_Ref_Zone_echange")]
        private DataGridViewTextBoxColumn _DTGV_Zone_Echange_Ref_Zone_echange;
        [AccessedThroughProperty("DTGV_Zone_Echange_Mdp")]
        private DataGridViewTextBoxColumn _DTGV_Zone_Echange_Mdp;
        [AccessedThroughProperty("DTGV_Zone_Echange_Active")]
        private DataGridViewButtonColumn _DTGV_Zone_Echange_Active;

        //REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        //Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        //Ne la modifiez pas en utilisant l'éditeur de code.
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.Label1 = new Label();
            this.Panel1 = new Panel();
            this.Label3 = new Label();
            this.DTGV_Zone_Echange = new DataGridView();
            this.btnSaveChoix = new vButton();
            this.DTGV_Zone_Echange_Labelgroup = new DataGridViewTextBoxColumn();
            this.DTGV_Zone_Echange_Ref_Zone_echange = new DataGridViewTextBoxColumn();
            this.DTGV_Zone_Echange_Mdp = new DataGridViewTextBoxColumn();
            this.DTGV_Zone_Echange_Active = new DataGridViewButtonColumn();
            this.Panel1.SuspendLayout();
            ((ISupportInitialize)this.DTGV_Zone_Echange).BeginInit();
            this.SuspendLayout();
            //
            //Label1
            //
            this.Label1.AutoSize = true;
            this.Label1.BackColor = Color.Transparent;
            this.Label1.Font = new Font(
                "Segoe UI",
                8f,
                FontStyle.Regular,
                GraphicsUnit.Point,
                Conversions.ToByte("0"));
            this.Label1.Location = new Point(3, 12);
            this.Label1.Name = "Label1";
            this.Label1.Size = new Size(224, 12);
            this.Label1.TabIndex = 638;
            this.Label1.Text = "Veuillez sélectionner une zone d\'échange";
            //
            //Panel1
            //
            this.Panel1.BackColor = Color.White;
            this.Panel1.Controls.Add(this.DTGV_Zone_Echange);
            this.Panel1.Controls.Add(this.Label1);
            this.Panel1.Controls.Add(this.Label3);
            this.Panel1.Location = new Point(8, 12);
            this.Panel1.Name = "Panel1";
            this.Panel1.Size = new Size(933, 428);
            this.Panel1.TabIndex = 639;
            //
            //Label3
            //
            this.Label3.AutoSize = true;
            this.Label3.BackColor = Color.Transparent;
            this.Label3.Font = new Font(
                "Segoe UI",
                8f,
                FontStyle.Regular,
                GraphicsUnit.Point,
                Conversions.ToByte("0"));
            this.Label3.ImageAlign = ContentAlignment.MiddleLeft;
            this.Label3.Location = new Point(233, 11);
            this.Label3.Name = "Label3";
            this.Label3.Size = new Size(0, 12);
            this.Label3.TabIndex = 640;
            //
            //DTGV_Zone_Echange
            //
            this.DTGV_Zone_Echange.BackgroundColor = Color.FromArgb(212, 208, 200);
            this.DTGV_Zone_Echange.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.DTGV_Zone_Echange.Columns.AddRange(new DataGridViewColumn[]
                                                        {this.DTGV_Zone_Echange_Labelgroup, this.DTGV_Zone_Echange_Ref_Zone_echange, this.DTGV_Zone_Echange_Mdp, this.DTGV_Zone_Echange_Active});
            this.DTGV_Zone_Echange.Location = new Point(3, 27);
            this.DTGV_Zone_Echange.Name = "DTGV_Zone_Echange";
            this.DTGV_Zone_Echange.RowHeadersWidth = 20;
            this.DTGV_Zone_Echange.RowTemplate.Resizable = DataGridViewTriState.False;
            this.DTGV_Zone_Echange.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            this.DTGV_Zone_Echange.Size = new Size(901, 398);
            this.DTGV_Zone_Echange.TabIndex = 641;
            //
            //btnSaveChoix
            //
            this.btnSaveChoix.BackColor = Color.FromArgb(121, 114, 105);
            this.btnSaveChoix.BackColorAdjustment = 60;
            this.btnSaveChoix.ForeColor = Color.FromArgb(38, 38, 38);
            this.btnSaveChoix.Location = new Point(715, 446);
            this.btnSaveChoix.Name = "btnSaveChoix";
            this.btnSaveChoix.ScaleBackground = false;
            this.btnSaveChoix.Shine.Color = Color.FromArgb(192, 255, 255);
            this.btnSaveChoix.Size = new Size(226, 33);
            //
            //DTGV_Zone_Echange_Labelgroup
            //
            this.DTGV_Zone_Echange_Labelgroup.HeaderText = "Label";
            this.DTGV_Zone_Echange_Labelgroup.Name = "DTGV_Zone_Echange_Labelgroup";
            this.DTGV_Zone_Echange_Labelgroup.ReadOnly = true;
            this.DTGV_Zone_Echange_Labelgroup.Width = 200;
            //
            //DTGV_Zone_Echange_Ref_Zone_echange
            //
            this.DTGV_Zone_Echange_Ref_Zone_echange.HeaderText = "Référence";
            this.DTGV_Zone_Echange_Ref_Zone_echange.Name = "DTGV_Zone_Echange_Ref_Zone_echange";
            this.DTGV_Zone_Echange_Ref_Zone_echange.ReadOnly = true;
            this.DTGV_Zone_Echange_Ref_Zone_echange.Width = 300;
            //
            //DTGV_Zone_Echange_Mdp
            //
            this.DTGV_Zone_Echange_Mdp.HeaderText = "Mot de passe";
            this.DTGV_Zone_Echange_Mdp.Name = "DTGV_Zone_Echange_Mdp";
            this.DTGV_Zone_Echange_Mdp.ReadOnly = true;
            this.DTGV_Zone_Echange_Mdp.Width = 300;
            //
            //DTGV_Zone_Echange_Active
            //
            this.DTGV_Zone_Echange_Active.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            this.DTGV_Zone_Echange_Active.FillWeight = 80f;
            this.DTGV_Zone_Echange_Active.HeaderText = "Active";
            this.DTGV_Zone_Echange_Active.Name = "DTGV_Zone_Echange_Active";
            //
            //Frm_ChangerZone
            //
            this.AutoScaleBaseSize = new Size(6, 13);
            this.BackColor = Color.WhiteSmoke;
            this.ClientSize = new Size(949, 484);
            this.Controls.Add(this.btnSaveChoix);
            this.Controls.Add(this.Panel1);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.Margin = new Padding(3, 4, 3, 4);
            this.Name = "Frm_ChangerZone";
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "Changer de Zone d\'échange";
            this.Panel1.ResumeLayout(false);
            this.Panel1.PerformLayout();
            ((ISupportInitialize)this.DTGV_Zone_Echange).EndInit();
            this.ResumeLayout(false);
        }

        #region Membres

        internal virtual Label Label1
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._Label1;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this._Label1 = value;
            }
        }

        internal virtual Panel Panel1
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._Panel1;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this._Panel1 = value;
            }
        }

        internal virtual Label Label2
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._Label2;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this._Label2 = value;
            }
        }

        internal virtual Label Label3
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._Label3;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this._Label3 = value;
            }
        }

        internal virtual DataGridView DTGV_Zone_Echange
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._DTGV_Zone_Echange;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                if (this._DTGV_Zone_Echange != null)
                {
                    this._DTGV_Zone_Echange.CellContentClick -= this.DTGV_Zone_Echange_CellContentClick;
                    this._DTGV_Zone_Echange.CellErrorTextNeeded -= this.DTGV_Zone_Echange_CellErrorTextNeeded;
                    this._DTGV_Zone_Echange.CellValueChanged -= this.OnCellValueChangedDataGridView;
                }

                this._DTGV_Zone_Echange = value;
                if (this._DTGV_Zone_Echange != null)
                {
                    this._DTGV_Zone_Echange.CellContentClick += this.DTGV_Zone_Echange_CellContentClick;
                    this._DTGV_Zone_Echange.CellErrorTextNeeded += this.DTGV_Zone_Echange_CellErrorTextNeeded;
                    this._DTGV_Zone_Echange.CellValueChanged += this.OnCellValueChangedDataGridView;
                }
            }
        }

        internal virtual vButton btnSaveChoix
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._btnSaveChoix;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                if (this._btnSaveChoix != null)
                {
                    this._btnSaveChoix.Click -= this.OnClickButton;
                }

                this._btnSaveChoix = value;
                if (this._btnSaveChoix != null)
                {
                    this._btnSaveChoix.Click += this.OnClickButton;
                }
            }
        }

        internal virtual DataGridViewTextBoxColumn DTGV_Zone_Echange_Labelgroup
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._DTGV_Zone_Echange_Labelgroup;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this._DTGV_Zone_Echange_Labelgroup = value;
            }
        }

        internal virtual DataGridViewTextBoxColumn DTGV_Zone_Echange_Ref_Zone_echange
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._DTGV_Zone_Echange_Ref_Zone_echange;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this._DTGV_Zone_Echange_Ref_Zone_echange = value;
            }
        }

        internal virtual DataGridViewTextBoxColumn DTGV_Zone_Echange_Mdp
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._DTGV_Zone_Echange_Mdp;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this._DTGV_Zone_Echange_Mdp = value;
            }
        }

        internal virtual DataGridViewButtonColumn DTGV_Zone_Echange_Active
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this._DTGV_Zone_Echange_Active;
            }

            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set
            {
                this._DTGV_Zone_Echange_Active = value;
            }
        }

        #endregion
    }
}
