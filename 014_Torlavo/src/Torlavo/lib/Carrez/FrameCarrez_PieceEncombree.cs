/*
 * A small dialog that asks the user to pick between a green and a blue button, with a label above
 * them. Each button sets the form's DialogResult, Yes for green and No for blue. A caller that
 * shows it with ShowDialog reads the choice from the returned value. The constructor hooks
 * FormClosing before InitializeComponent builds the controls and hooks Load and both click
 * handlers.
 */
namespace Torlavo.lib.Carrez {
    using Torlavo.Fonction_Carrez;
    using Torlavo.Fonction_Communes;
    using Torlavo.Fonction_Graphic;
    using Torlavo.Fonction_Rstr;
    using Microsoft.VisualBasic.CompilerServices;
    using System;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Runtime.CompilerServices;
    using System.Windows.Forms;



    [DesignerGenerated]
    internal class FrameCarrez_PieceEncombree : Form {

        private IContainer components;

        [AccessedThroughProperty("Btn_Vert")]
        private Button _Btn_Vert;

        [AccessedThroughProperty("Btn_Bleu")]
        private Button _Btn_Bleu;

        [AccessedThroughProperty("Lbl_Choix")]
        private Label _Lbl_Choix;

        [MethodImpl(MethodImplOptions.NoInlining)]
        [DebuggerNonUserCode]
        protected override void Dispose(bool disposing) {
            // components is disposed only on an explicit dispose and only if it was created. The
            // base form is disposed in finally even if that call throws.
            try {
                if (disposing && this.components != null) {
                    this.components.Dispose();
                }
            }
            finally {
                base.Dispose(disposing);
            }
        }

        /// <summary>
        /// Places the two buttons and the label and wires their clicks and Load. Layout stays
        /// suspended until all three are added, then resumes without forcing a layout pass.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        [DebuggerStepThrough]
        private void InitializeComponent() {
            this.Btn_Vert = new System.Windows.Forms.Button();
            this.Btn_Bleu = new System.Windows.Forms.Button();
            this.Lbl_Choix = new System.Windows.Forms.Label();
            this.SuspendLayout();
            this.Btn_Vert.Name = "Btn_Vert";
            this.Btn_Vert.BackColor = System.Drawing.Color.Green;
            this.Btn_Vert.Location = new System.Drawing.Point(12, 40);
            this.Btn_Vert.Click += new System.EventHandler(this.Btn_Vert_Click);
            this.Btn_Bleu.Name = "Btn_Bleu";
            this.Btn_Bleu.BackColor = System.Drawing.Color.Blue;
            this.Btn_Bleu.Location = new System.Drawing.Point(100, 40);
            this.Btn_Bleu.Click += new System.EventHandler(this.Btn_Bleu_Click);
            this.Lbl_Choix.Name = "Lbl_Choix";
            this.Lbl_Choix.Location = new System.Drawing.Point(12, 9);
            this.Controls.Add(this.Btn_Vert);
            this.Controls.Add(this.Btn_Bleu);
            this.Controls.Add(this.Lbl_Choix);
            this.ClientSize = new System.Drawing.Size(190, 75);
            this.Name = "FrameCarrez_PieceEncombree";
            this.Load += new System.EventHandler(this.FrameCarrez_PieceEncombree_Load);
            this.ResumeLayout(false);
        }

        internal virtual Button Btn_Vert {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get {
                Button Btn_Vert_temp;
                Btn_Vert_temp = this._Btn_Vert;
                return Btn_Vert_temp;
            }
            // Synchronized makes each set lock on the form instance.
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set {
                this._Btn_Vert = value;
            }
        }

        internal virtual Button Btn_Bleu {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get {
                Button Btn_Bleu_temp;
                Btn_Bleu_temp = this._Btn_Bleu;
                return Btn_Bleu_temp;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set {
                this._Btn_Bleu = value;
            }
        }

        internal virtual Label Lbl_Choix {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get {
                Label Lbl_Choix_temp;
                Lbl_Choix_temp = this._Lbl_Choix;
                return Lbl_Choix_temp;
            }
            [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
            set {
                this._Lbl_Choix = value;
            }
        }

        /// <summary>
        /// Setting DialogResult on a form shown modally closes it and makes ShowDialog return that
        /// value.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Btn_Vert_Click(object sender, System.EventArgs e) {
            // The point drawn in green: Yes.
            this.DialogResult = DialogResult.Yes;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Btn_Bleu_Click(object sender, System.EventArgs e) {
            // The point drawn in blue: No.
            this.DialogResult = DialogResult.No;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public FrameCarrez_PieceEncombree() {
            // FormClosing is attached before the controls exist. Load and the button clicks are
            // attached inside InitializeComponent.
            this.FormClosing += new FormClosingEventHandler(FrameCarrez_PieceEncombree_FormClosing);
            this.InitializeComponent();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Traduction(C_Langues_Logiciel.C_Langue_Logiciel _Langue) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void FrameCarrez_PieceEncombree_FormClosing(object sender, FormClosingEventArgs e) {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void FrameCarrez_PieceEncombree_Load(object sender, System.EventArgs e) {
        }
    }
}
