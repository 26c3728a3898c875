/*
 * Manages the password settings window. On load it colours the refresh button, sets the validity
 * to "0", masks the responsible's password field and shows a zeroed station key.
 * Btn_Actualiser_MDP_Click resets those two fields. If the password field holds text, it then asks
 * C_Chiffrement for the station key and shows the result of passing that key through
 * EncryptAesManaged. Traduction translates the window like the other forms.
 */
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Diagnostics;
using System.Drawing;
using System.Security.Cryptography;
using System.Windows.Forms;
using VIBlend.WinForms.Controls;
using Torlavo.Fonction_Communes.Crypto;
using Torlavo.Fonction_Communes;

namespace Torlavo.Fonction_LDiag
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    internal class Frm_GestionMDP : System.Windows.Forms.Form
    {

        //Form remplace l'originale pour gerer le Dispose
        [global::System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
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
        }

        internal virtual vButton Btn_Actualiser_MDP { get; set; }

        internal virtual global::System.Windows.Forms.TextBox Txt_Mdp_Parametres { get; set; }

        internal virtual global::System.Windows.Forms.Label Label1 { get; set; }

        internal virtual global::System.Windows.Forms.TextBox Txt_Mdp_ResponsableAdmin { get; set; }

        internal virtual global::System.Windows.Forms.Label Label2 { get; set; }

        internal virtual global::System.Windows.Forms.TextBox Txt_Validite { get; set; }

        internal virtual global::System.Windows.Forms.Label Label3 { get; set; }

        internal virtual global::System.Windows.Forms.TextBox Txt_Clef_du_poste { get; set; }

        internal virtual global::System.Windows.Forms.Label Label4 { get; set; }

        //------------------------------------------------------------------------------------------

        public Frm_GestionMDP()
    :base()
        {


        }

        /// <summary>
        /// The form's name is the key Traduire uses for this window.
        /// </summary>
        public void Traduction(Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel _Langue)
        {
            // Traduction du logiciel
            _Langue.Traduire(this, "Frm_GestionMDP");
        }

        private void Frm_GestionMDP_Load(object sender, EventArgs e)
        {
            // Any exception during setup is shown with its stack trace in a message box instead of
            // being raised further.
            try
            {
                this.Btn_Actualiser_MDP.BackColor = Color.LightGreen;
                this.Btn_Actualiser_MDP.ForeColor = Color.Black;

                // The validity field starts at "0", and the refresh handler resets it to the same
                // value.
                this.Txt_Validite.Text = "0";

                //mot de passe responsable
                this.Txt_Mdp_ResponsableAdmin.Text = "MOT_DE_PASSE_RESPONSABLE";
                // The '*' only masks what is displayed; Text still holds the characters as typed.
                this.Txt_Mdp_ResponsableAdmin.PasswordChar = '*';



                //clé du poste
                this.Txt_Clef_du_poste.Text = "00000-00000-00000";
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message + Environment.NewLine + ex.StackTrace);
            }

        }

        private void Btn_Actualiser_MDP_Click(object sender, EventArgs e)
        {
            // A new C_Chiffrement is created on each click, so no state carries over between
            // clicks.
            C_Chiffrement C = new C_Chiffrement();

            // Both fields are reset before the check, so a key from an earlier click never
            // survives an empty password.
            this.Txt_Validite.Text = "0";
            this.Txt_Clef_du_poste.Text = "00000-00000-00000";

            // Only null or "" is refused; a field holding just " " passes this test.
            if (string.IsNullOrEmpty(this.Txt_Mdp_ResponsableAdmin.Text) == false)
            {
                string _ClePoste = C.Get_Cle_du_poste();                
                // The encrypted text replaces the raw key, so only the encrypted form reaches the
                // text box.
                _ClePoste = C.EncryptAesManaged(_ClePoste, "CLE_DE_CHIFFREMENT");
                this.Txt_Clef_du_poste.Text = _ClePoste;
            }
            else
            {
                // The fields keep the reset values shown above.
                MessageBox.Show("Entrez le mot de passe !!");
            }
        }
    }
}
