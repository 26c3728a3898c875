using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;

namespace SollaBex
{
    [DesignerGenerated]
    internal class Frm_Patienter : Form
    {
        [DebuggerNonUserCode]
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

        [DebuggerStepThrough]
        private void InitializeComponent()
        {
            this.Label1 = new Label();
            this.SuspendLayout();
            this.Label1.Dock = DockStyle.Fill;
            this.Label1.Name = "Label1";
            this.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.ClientSize = new System.Drawing.Size(320, 80);
            this.Controls.Add(this.Label1);
            this.ControlBox = false;
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.Name = "Frm_Patienter";
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.ResumeLayout(false);
        }

        public virtual Label Label1
        {
            get
            {
                return this._Label1;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                this._Label1 = value;
            }
        }

        public bool afficher_formulaire
        {
            get
            {
                return this._afficher_formulaire;
            }
            set
            {
                this._afficher_formulaire = value;
                if (this._afficher_formulaire)
                {
                    this.Show();
                    this.Refresh();
                }
            }
        }

        public Frm_Patienter()
        {
            base.Load += new EventHandler(this.Frm_Patienter_Load);
            this.InitializeComponent();
        }

        public void Traduction(Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel _Langue)
        {
            Frm_Patienter frm_Patienter = this;
            Mdl_Traduction.Traduction_Frm_Patienter(ref frm_Patienter);
        }

        private void Frm_Patienter_Load(object sender, EventArgs e)
        {
        }

        private IContainer components;

        [AccessedThroughProperty("Label1")]
        private Label _Label1;

        private bool _afficher_formulaire;
    }
}
