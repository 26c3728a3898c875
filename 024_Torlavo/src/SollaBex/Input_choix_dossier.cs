using System.Windows.Forms;

namespace Torlavo.Fonction_LDiag
{
    /// <summary>
    /// Asks for a dossier in programming (debug) mode when the program is started without arguments: the
    /// label says what is asked, the text typed in TextBox1 is read by the caller once the box is closed
    /// ("OK" or Enter closes it). SollaBex's start opens it.
    /// </summary>
    internal class Input_choix_dossier : Form
    {
        internal Label Lbl_information_demandee;
        internal TextBox TextBox1;
        private Button Btn_Valider;

        public Input_choix_dossier()
        {
            this.Lbl_information_demandee = new Label();
            this.TextBox1 = new TextBox();
            this.Btn_Valider = new Button();
            this.SuspendLayout();
            this.Lbl_information_demandee.Location = new System.Drawing.Point(12, 9);
            this.Lbl_information_demandee.Size = new System.Drawing.Size(360, 20);
            this.TextBox1.Location = new System.Drawing.Point(12, 32);
            this.TextBox1.Size = new System.Drawing.Size(360, 20);
            this.Btn_Valider.Location = new System.Drawing.Point(297, 60);
            this.Btn_Valider.Text = "OK";
            this.Btn_Valider.DialogResult = DialogResult.OK;
            this.AcceptButton = this.Btn_Valider;
            this.ClientSize = new System.Drawing.Size(384, 95);
            this.Controls.AddRange(new Control[] { this.Lbl_information_demandee, this.TextBox1, this.Btn_Valider });
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Name = "Input_choix_dossier";
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
