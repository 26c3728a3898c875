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
        }

        //Requise par le Concepteur Windows Form
        private System.ComponentModel.IContainer components;

        //REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        //Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        //Ne la modifiez pas en utilisant l'éditeur de code.
        [global::System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
        }

        internal virtual DataGridView DTGV_Langue { get; set; }

        internal virtual global::System.Windows.Forms.Button Btn_selectionner { get; set; }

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
            
        }
        /// <summary>
        /// Thin wrapper so the form's own grids can be filled through the shared C_DGDV helper.
        /// </summary>
        public void Ajouter_une_ligne(ref DataGridView DTGV, bool _check, string _Value, int _Valeur_Value)
        {
            // DTGV is passed by ref, so the helper may replace the caller's grid reference as well
            // as add the row.
            Torlavo.Controles.C_DGDV.Ajouter_Une_Ligne(ref DTGV, _check, _Value, _Valeur_Value);
        }

        public void Traduction(Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel _Langue)
        {
           
        }

        private void DTGV_Langue_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
           
        }

        private void DTGV_Langue_CellClick(object sender, DataGridViewCellEventArgs e)
        {

        }

        private void DTGV_Langue_MouseClick(object sender, MouseEventArgs e)
        {

        }

        private void DTGV_Langue_KeyUp(object sender, KeyEventArgs e)
        {

        }

        private void DTGV_Pays_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {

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

        private void PictureBox_FR_Click(object sender, EventArgs e)
        {
            // Each flag copies its own fixed product code and then shows the same notice.
            // Clipboard.SetText throws on a null or empty string and needs an STA thread, which
            // the form's UI thread provides.
            Clipboard.SetText("2023-081");

            // False is passed as Option_fermer_logiciel for this notice.
            Frm_Invisible Inv_0 = new Frm_Invisible("Code produit copié !", false);
            // Tag is set after construction but before Show, so it is already in place when the
            // Load event runs. It holds a boxed int, so readers must unbox it as int.
            Inv_0.Label1.Tag = 500;
            Inv_0.Show();

        }

        private void PictureBox_US_Click(object sender, EventArgs e)
        {
            // Same steps as the FR handler with a different code; keep the three handlers in step
            // when changing one.
            Clipboard.SetText("2023-076");

            Frm_Invisible Inv_0 = new Frm_Invisible("Code produit copié !", false);
            Inv_0.Label1.Tag = 500;
            Inv_0.Show();
        }

        private void PictureBox_ES_Click(object sender, EventArgs e)
        {            
            // Same steps as the FR handler with a different code; keep the three handlers in step
            // when changing one.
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

        private void Btn_selectionner_Click(object sender, EventArgs e)
        {            
           
        }
    }
}
