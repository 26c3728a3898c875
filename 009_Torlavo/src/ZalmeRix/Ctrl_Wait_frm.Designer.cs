using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using Torlavo.Control_Vblend;
using VIBlend.WinForms.Controls;
using Torlavo.Fonction_Communes;

namespace ZalmeRix
{
    partial class Ctrl_Wait_frm : UserControl
    {
        // UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
        [DebuggerNonUserCode()]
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

        // requis par le Concepteur de composants Windows
        private System.ComponentModel.IContainer components;

        [AccessedThroughProperty("BtnMasquer")]
        private Button _BtnMasquer;
        [AccessedThroughProperty("lbl_avancement")]
        private Label _lbl_avancement;
        [AccessedThroughProperty("VCircularProgressBar1")]
        private vCircularProgressBar _VCircularProgressBar1;
        [AccessedThroughProperty("Label93")]
        private Label _Label93;
        [AccessedThroughProperty("lbl_etat_avancement_transmission")]
        private Label _lbl_etat_avancement_transmission;

        // REMARQUE: la procédure suivante est requise par le Concepteur de composants Windows
        // Elle peut être modifiée en utilisant le Concepteur de composants Windows.  
        // Ne la modifiez pas en utilisant l'éditeur de code.
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.BtnMasquer = new System.Windows.Forms.Button();
            this.lbl_avancement = new System.Windows.Forms.Label();
            this.VCircularProgressBar1 = new VIBlend.WinForms.Controls.vCircularProgressBar();
            this.Label93 = new System.Windows.Forms.Label();
            this.lbl_etat_avancement_transmission = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // BtnMasquer
            // 
            this.BtnMasquer.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(200)))), ((int)(((byte)(200)))), ((int)(((byte)(200)))));
            this.BtnMasquer.FlatAppearance.BorderColor = System.Drawing.Color.White;
            this.BtnMasquer.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(229)))), ((int)(((byte)(31)))), ((int)(((byte)(38)))));
            this.BtnMasquer.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.BtnMasquer.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.BtnMasquer.Location = new System.Drawing.Point(503, 290);
            this.BtnMasquer.Name = "BtnMasquer";
            this.BtnMasquer.Size = new System.Drawing.Size(86, 34);
            this.BtnMasquer.TabIndex = 28;
            this.BtnMasquer.Text = "Annuler ";
            this.BtnMasquer.UseVisualStyleBackColor = false;
            // 
            // lbl_avancement
            // 
            this.lbl_avancement.AutoSize = true;
            this.lbl_avancement.Font = new System.Drawing.Font("Verdana", 13F, System.Drawing.FontStyle.Bold);
            this.lbl_avancement.Location = new System.Drawing.Point(251, 298);
            this.lbl_avancement.Name = "lbl_avancement";
            this.lbl_avancement.Size = new System.Drawing.Size(49, 18);
            this.lbl_avancement.TabIndex = 30;
            this.lbl_avancement.Text = "Label1";
            this.lbl_avancement.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // VCircularProgressBar1
            // 
            this.VCircularProgressBar1.BackColor = System.Drawing.Color.Transparent;
            this.VCircularProgressBar1.BorderColor = System.Drawing.Color.Silver;
            this.VCircularProgressBar1.BorderWidth = 0;
            this.VCircularProgressBar1.CircleColor = System.Drawing.SystemColors.ButtonHighlight;
            this.VCircularProgressBar1.CircleWidth = 24;
            this.VCircularProgressBar1.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(79)))), ((int)(((byte)(129)))), ((int)(((byte)(189)))));
            this.VCircularProgressBar1.IndicatorColor = System.Drawing.Color.FromArgb(((int)(((byte)(100)))), ((int)(((byte)(220)))), ((int)(((byte)(100)))));
            this.VCircularProgressBar1.IndicatorWidth = 24;
            this.VCircularProgressBar1.InnerMargin = 0;
            this.VCircularProgressBar1.InnerWidth = 0;
            this.VCircularProgressBar1.Location = new System.Drawing.Point(34, 179);
            this.VCircularProgressBar1.Name = "VCircularProgressBar1";
            this.VCircularProgressBar1.OutterMargin = 0;
            this.VCircularProgressBar1.OutterWidth = 0;
            this.VCircularProgressBar1.SecondCircleWidth = 30;
            this.VCircularProgressBar1.ShowPercentageSign = true;
            this.VCircularProgressBar1.Size = new System.Drawing.Size(144, 145);
            this.VCircularProgressBar1.TabIndex = 40;
            this.VCircularProgressBar1.Text = "30%";
            this.VCircularProgressBar1.TextColor = System.Drawing.Color.Transparent;
            this.VCircularProgressBar1.TextFormat = ProgressTextFormat.Percentage;
            this.VCircularProgressBar1.TextMargin = new System.Windows.Forms.Padding(8, 4, 8, 4);
            this.VCircularProgressBar1.TextVisible = false;
            this.VCircularProgressBar1.Value = 30;
            // 
            // Label93
            // 
            this.Label93.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.Label93.AutoSize = true;
            this.Label93.BackColor = System.Drawing.Color.Transparent;
            this.Label93.Cursor = System.Windows.Forms.Cursors.Default;
            this.Label93.Font = new System.Drawing.Font("Verdana", 15F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Label93.ForeColor = System.Drawing.Color.Black;
            this.Label93.Location = new System.Drawing.Point(22, 140);
            this.Label93.Margin = new System.Windows.Forms.Padding(1, 0, 1, 0);
            this.Label93.Name = "Label93";
            this.Label93.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.Label93.Size = new System.Drawing.Size(201, 25);
            this.Label93.TabIndex = 44;
            this.Label93.Text = "AVANCEMENT";
            this.Label93.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            this.Label93.TextChanged += new System.EventHandler(this.lbl_etat_avancement_transmission_TextChanged);
            // 
            // lbl_etat_avancement_transmission
            // 
            this.lbl_etat_avancement_transmission.AutoSize = true;
            this.lbl_etat_avancement_transmission.Font = new System.Drawing.Font("Verdana", 11F, System.Drawing.FontStyle.Bold);
            this.lbl_etat_avancement_transmission.Location = new System.Drawing.Point(38, 58);
            this.lbl_etat_avancement_transmission.Name = "lbl_etat_avancement_transmission";
            this.lbl_etat_avancement_transmission.Size = new System.Drawing.Size(50, 16);
            this.lbl_etat_avancement_transmission.TabIndex = 29;
            this.lbl_etat_avancement_transmission.Text = "Label2";
            this.lbl_etat_avancement_transmission.TextChanged += new System.EventHandler(this.lbl_etat_avancement_transmission_TextChanged);
            // 
            // Ctrl_Wait_frm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(8F, 16F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right) 
            | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left)));
            this.AutoSize = true;
            this.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(229)))), ((int)(((byte)(31)))), ((int)(((byte)(38)))));
            this.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.Controls.Add(this.lbl_etat_avancement_transmission);
            this.Controls.Add(this.Label93);
            this.Controls.Add(this.VCircularProgressBar1);
            this.Controls.Add(this.lbl_avancement);
            this.Controls.Add(this.BtnMasquer);
            this.Margin = new System.Windows.Forms.Padding(4, 4, 4, 4);
            this.Name = "Ctrl_Wait_frm";
            this.Size = new System.Drawing.Size(641, 421);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        internal virtual Button BtnMasquer
        {
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
            get
            {
                return _BtnMasquer;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized | MethodImplOptions.NoOptimization)]
            set
            {
                if (_BtnMasquer != null)
                {
                    _BtnMasquer.Click -= BtnAnnuler_Click;
                }

                _BtnMasquer = value;
                if (_BtnMasquer != null)
                {
                    _BtnMasquer.Click += BtnAnnuler_Click;
                }
            }
        }

        internal virtual Label lbl_avancement
        {
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
            get
            {
                return _lbl_avancement;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized | MethodImplOptions.NoOptimization)]
            set
            {
                _lbl_avancement = value;
            }
        }

        internal virtual vCircularProgressBar VCircularProgressBar1
        {
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
            get
            {
                return _VCircularProgressBar1;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized | MethodImplOptions.NoOptimization)]
            set
            {
                _VCircularProgressBar1 = value;
            }
        }

        internal virtual Label Label93
        {
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
            get
            {
                return _Label93;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized | MethodImplOptions.NoOptimization)]
            set
            {
                _Label93 = value;
            }
        }

        internal virtual Label lbl_etat_avancement_transmission
        {
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
            get
            {
                return _lbl_etat_avancement_transmission;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized | MethodImplOptions.NoOptimization)]
            set
            {
                _lbl_etat_avancement_transmission = value;
            }
        }
    }
}
