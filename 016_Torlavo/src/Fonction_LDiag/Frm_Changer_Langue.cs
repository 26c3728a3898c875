/*
 * Lists the program's languages and countries in two checkbox grids, lets one of each be chosen,
 * and on Btn_selectionner_Click writes the choices back to the static Langue_Programme and
 * Pays_Programme of C_Langues_Logiciel. Each row keeps the enum's int value in a hidden third
 * column, and the button casts it back. The window is then translated again and returns OK. The
 * flag pictures copy a fixed code to the clipboard and show a Frm_Invisible notice.
 */
using Torlavo.Fonction_Communes;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Diagnostics;
using System.Windows.Forms;
using VIBlend.WinForms.Controls;

namespace Torlavo.Fonction_LDiag
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    internal class Frm_Changer_Langue : System.Windows.Forms.Form
    {

        //Form remplace l'originale pour gerer le Dispose
        [global::System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            // components is disposed only on an explicit Dispose (disposing true), and only if it
            // was ever created.
            if (disposing && components != null)
                components.Dispose();
            base.Dispose(disposing);
        }

        //Requise par le Concepteur Windows Form
        private System.ComponentModel.IContainer components;

        //REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        //Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        //Ne la modifiez pas en utilisant l'éditeur de code.
        [global::System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            // The window's controls: the languages' and the countries' grids (a check, the name, and the
            // enum's value in a hidden third column, as Ajouter_une_ligne fills them), the three flags
            // (without pictures) and the button.
            DTGV_Langue = new DataGridView();
            DTGV_Langue_Chk = new DataGridViewCheckBoxColumn();
            DTGV_Langue_Valeur = new DataGridViewTextBoxColumn();
            DTGV_Pays = new DataGridView();
            DTGV_Pays_Chk = new DataGridViewCheckBoxColumn();
            DTGV_Pays_Value = new DataGridViewTextBoxColumn();
            PictureBox_FR = new PictureBox();
            PictureBox_US = new PictureBox();
            PictureBox_ES = new PictureBox();
            Btn_selectionner = new System.Windows.Forms.Button();
            void Grille(DataGridView grille, DataGridViewCheckBoxColumn chk, DataGridViewTextBoxColumn valeur, string nom, string nom_valeur, string titre, int x)
            {
                grille.Name = nom;
                chk.Name = nom + "_Chk";
                chk.Width = 30;
                valeur.Name = nom_valeur;
                valeur.HeaderText = titre;
                valeur.ReadOnly = true;
                valeur.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
                grille.Columns.AddRange(chk, valeur, new DataGridViewTextBoxColumn { Name = nom + "_ID", Visible = false });
                grille.AllowUserToAddRows = false;
                grille.RowHeadersVisible = false;
                grille.SetBounds(x, 12, 170, 190);
            }
            Grille(DTGV_Langue, DTGV_Langue_Chk, DTGV_Langue_Valeur, "DTGV_Langue", "DTGV_Langue_Valeur", "Langue", 12);
            Grille(DTGV_Pays, DTGV_Pays_Chk, DTGV_Pays_Value, "DTGV_Pays", "DTGV_Pays_Value", "Pays", 192);
            DTGV_Langue.CellContentClick += DTGV_Langue_CellContentClick;
            DTGV_Langue.CellClick += DTGV_Langue_CellClick;
            DTGV_Langue.MouseClick += DTGV_Langue_MouseClick;
            DTGV_Langue.KeyUp += DTGV_Langue_KeyUp;
            DTGV_Pays.CellContentClick += DTGV_Pays_CellContentClick;
            DTGV_Pays.CellClick += DTGV_Pays_CellClick;
            DTGV_Pays.MouseClick += DTGV_Pays_MouseClick;
            DTGV_Pays.KeyUp += DTGV_Pays_KeyUp;
            PictureBox_FR.Name = "PictureBox_FR";
            PictureBox_FR.SetBounds(12, 212, 32, 24);
            PictureBox_FR.Click += PictureBox_FR_Click;
            PictureBox_FR.MouseDown += PictureBox_FR_MouseDown;
            PictureBox_US.Name = "PictureBox_US";
            PictureBox_US.SetBounds(50, 212, 32, 24);
            PictureBox_US.Click += PictureBox_US_Click;
            PictureBox_US.MouseDown += PictureBox_US_MouseDown;
            PictureBox_ES.Name = "PictureBox_ES";
            PictureBox_ES.SetBounds(88, 212, 32, 24);
            PictureBox_ES.Click += PictureBox_ES_Click;
            PictureBox_ES.MouseDown += PictureBox_ES_MouseDown;
            Btn_selectionner.Name = "Btn_selectionner";
            Btn_selectionner.Text = "Sélectionner";
            Btn_selectionner.SetBounds(242, 212, 120, 28);
            Btn_selectionner.Click += Btn_selectionner_Click;
            Name = "Frm_Changer_Langue";
            Text = "Changer de langue";
            ClientSize = new System.Drawing.Size(374, 252);
            Controls.AddRange(new Control[] { DTGV_Langue, DTGV_Pays, PictureBox_FR, PictureBox_US, PictureBox_ES, Btn_selectionner });
        }

        /// <summary>
        /// Column 0 holds the check, column 1 the name and column 2 the hidden value; the button
        /// handler reads cells 0 and 2 by index, so the column order set by Grille must not change.
        /// </summary>
        internal virtual DataGridView DTGV_Langue { get; set; }

        internal virtual global::System.Windows.Forms.Button Btn_selectionner { get; set; }

        /// <summary>
        /// Uses the same three-column layout as DTGV_Langue.
        /// </summary>
        internal virtual DataGridView DTGV_Pays { get; set; }

        internal virtual global::System.Windows.Forms.DataGridViewCheckBoxColumn DTGV_Langue_Chk { get; set; }

        internal virtual global::System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Langue_Valeur { get; set; }

        internal virtual global::System.Windows.Forms.DataGridViewCheckBoxColumn DTGV_Pays_Chk { get; set; }

        internal virtual global::System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Pays_Value { get; set; }

        internal virtual PictureBox PictureBox_ES { get; set; }

        internal virtual PictureBox PictureBox_US { get; set; }

        internal virtual PictureBox PictureBox_FR { get; set; }


        //------------------------------------------------------------------------------------------

        public Frm_Changer_Langue()
    :base()
        {
            // Must run first, because the grids that the loops below fill are created there.
            InitializeComponent();
            // The languages and countries of the program, the one in use checked.
            DataGridView grille = DTGV_Langue;
            // Every language value gets a row except Aucune_langue_active, so that value can never
            // be chosen; the row equal to Langue_Programme starts checked.
            foreach (C_Langues_Logiciel.C_Langue_Logiciel langue in Enum.GetValues(typeof(C_Langues_Logiciel.C_Langue_Logiciel)))
                if (langue != C_Langues_Logiciel.C_Langue_Logiciel.Aucune_langue_active)
                    Ajouter_une_ligne(ref grille, langue == C_Langues_Logiciel.Langue_Programme, langue.ToString(), (int)langue);
            // The same local is reused so that it can be passed by ref for the country rows.
            grille = DTGV_Pays;
            // Unlike the languages, no country value is skipped.
            foreach (C_Langues_Logiciel.C_Pays_Logiciel pays in Enum.GetValues(typeof(C_Langues_Logiciel.C_Pays_Logiciel)))
                Ajouter_une_ligne(ref grille, pays == C_Langues_Logiciel.Pays_Programme, pays.ToString(), (int)pays);
            // Runs after the rows are added, in the language currently in use.
            Traduction(C_Langues_Logiciel.Langue_Programme);
        }
        /// <summary>
        /// Passes the check state, the shown text and the int value through to
        /// C_DGDV.Ajouter_Une_Ligne.
        /// </summary>
        public void Ajouter_une_ligne(ref DataGridView DTGV, bool _check, string _Value, int _Valeur_Value)
        {
            Torlavo.Controles.C_DGDV.Ajouter_Une_Ligne(ref DTGV, _check, _Value, _Valeur_Value);
        }

        /// <summary>
        /// Traduire is called on the language value itself, with this form and its name as the key.
        /// </summary>
        public void Traduction(Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel _Langue)
        {
            // Traduction du logiciel
            _Langue.Traduire(this, "Frm_Changer_Langue");
        }

        /// <summary>
        /// A negative RowIndex is the header row, which is ignored.
        /// </summary>
        private void DTGV_Langue_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
            // One language at a time: the row clicked is checked, the others not.
            if (e.RowIndex < 0) return;
            // For example, clicking row 2 sets row 2 to true and rows 0, 1 and 3 to false.
            // Clicking the row that is already checked leaves it checked.
            foreach (DataGridViewRow ligne in DTGV_Langue.Rows)
                ligne.Cells[0].Value = ligne.Index == e.RowIndex;
        }

        /// <summary>
        /// Empty, but still subscribed in InitializeComponent, so removing it means removing that
        /// line too.
        /// </summary>
        private void DTGV_Langue_CellClick(object sender, DataGridViewCellEventArgs e)
        {

        }

        private void DTGV_Langue_MouseClick(object sender, MouseEventArgs e)
        {

        }

        private void DTGV_Langue_KeyUp(object sender, KeyEventArgs e)
        {

        }

        /// <summary>
        /// Follows the same rule; a click on row 1 leaves only row 1 checked.
        /// </summary>
        private void DTGV_Pays_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
            // One country at a time, as for the languages.
            if (e.RowIndex < 0) return;
            foreach (DataGridViewRow ligne in DTGV_Pays.Rows)
                ligne.Cells[0].Value = ligne.Index == e.RowIndex;
        }

        private void DTGV_Pays_CellClick(object sender, DataGridViewCellEventArgs e)
        {

        }

        private void DTGV_Pays_MouseClick(object sender, MouseEventArgs e)
        {

        }

        private void DTGV_Pays_KeyUp(object sender, KeyEventArgs e)
        {

        }

        /// <summary>
        /// Clipboard.SetText is not guarded here, so any exception it throws leaves this handler
        /// before the notice is shown.
        /// </summary>
        private void PictureBox_FR_Click(object sender, EventArgs e)
        {
            Clipboard.SetText("2023-081");

            Frm_Invisible Inv_0 = new Frm_Invisible("Code produit copié !", false);
            // Tag is set before Show, so the notice already has it when it opens.
            Inv_0.Label1.Tag = 500;
            Inv_0.Show();

        }

        /// <summary>
        /// Does the same as the French flag, with a different code.
        /// </summary>
        private void PictureBox_US_Click(object sender, EventArgs e)
        {
            Clipboard.SetText("2023-076");

            Frm_Invisible Inv_0 = new Frm_Invisible("Code produit copié !", false);
            Inv_0.Label1.Tag = 500;
            Inv_0.Show();
        }

        /// <summary>
        /// Does the same as the other flags, with its own code.
        /// </summary>
        private void PictureBox_ES_Click(object sender, EventArgs e)
        {            
            Clipboard.SetText("2023-079");

            Frm_Invisible Inv_0 = new Frm_Invisible("Code produit copié !", false);
            Inv_0.Label1.Tag = 500;
            Inv_0.Show();
        }

        private void PictureBox_ES_MouseDown(object sender, MouseEventArgs e)
        {
           
        }

        private void PictureBox_FR_MouseDown(object sender, MouseEventArgs e)
        {

        }

        private void PictureBox_US_MouseDown(object sender, MouseEventArgs e)
        {

        }

        /// <summary>
        /// true.Equals treats a null cell value as unchecked without throwing. If several rows were
        /// checked the last one wins, and if none were the setting stays as it was.
        /// </summary>
        private void Btn_selectionner_Click(object sender, EventArgs e)
        {
            // The language and the country checked become the program's, and the window takes its texts.
            foreach (DataGridViewRow ligne in DTGV_Langue.Rows)
                if (true.Equals(ligne.Cells[0].Value))
                    C_Langues_Logiciel.Langue_Programme = (C_Langues_Logiciel.C_Langue_Logiciel)(int)ligne.Cells[2].Value;
            foreach (DataGridViewRow ligne in DTGV_Pays.Rows)
                if (true.Equals(ligne.Cells[0].Value))
                    C_Langues_Logiciel.Pays_Programme = (C_Langues_Logiciel.C_Pays_Logiciel)(int)ligne.Cells[2].Value;
            // Retranslates with the new language before the dialog closes.
            Traduction(C_Langues_Logiciel.Langue_Programme);
            // When the form is shown with ShowDialog, setting DialogResult closes it and returns
            // OK to the caller.
            DialogResult = DialogResult.OK;
        }
    }
}
