/*
 * Loads the first server release whose name starts with "V_" and contains the channel tag
 * ("Stable" when GB___DOSSIER_13_Server is set, "<Vide>" otherwise). It saves that release's
 * install URL, exec URL and release text to the text settings, then puts those values in place of
 * the PATH_MAJ, PATH_MAJ_tr and TXT_MAJ tokens in the read-only text box. Each replacement is
 * started on a task and runs back on the UI thread through Invoke. The _FrmLoad flag is set at the
 * end of Load, and the checkbox handler saves the display setting only once it is true.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Text.RegularExpressions;
using System.Threading.Tasks;
using System.Windows.Forms;

namespace Torlavo.Fonction_LDiag
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    internal partial class Frm_MAJ_disponibles : Form
    {
        // Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

        // Requis par le Concepteur Windows Form
        private System.ComponentModel.IContainer components;

        // REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        // Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        // Ne la modifiez pas en utilisant l'éditeur de code.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.Label1 = new System.Windows.Forms.Label();
            this.Txt_Liste_des_mises_a_jour = new System.Windows.Forms.TextBox();
            this.Chk_Ne_plus_afficher_apres_MAJ = new System.Windows.Forms.CheckBox();
            this.SuspendLayout();
            //
            // Label1
            //
            this.Label1.AutoSize = true;
            this.Label1.Location = new System.Drawing.Point(12, 9);
            this.Label1.Name = "Label1";
            this.Label1.Text = "Mises à jour disponibles";
            //
            // Txt_Liste_des_mises_a_jour
            //
            this.Txt_Liste_des_mises_a_jour.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.Txt_Liste_des_mises_a_jour.Location = new System.Drawing.Point(12, 30);
            this.Txt_Liste_des_mises_a_jour.Multiline = true;
            this.Txt_Liste_des_mises_a_jour.Name = "Txt_Liste_des_mises_a_jour";
            this.Txt_Liste_des_mises_a_jour.ReadOnly = true;
            this.Txt_Liste_des_mises_a_jour.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.Txt_Liste_des_mises_a_jour.Size = new System.Drawing.Size(460, 300);
            //
            // Chk_Ne_plus_afficher_apres_MAJ
            //
            this.Chk_Ne_plus_afficher_apres_MAJ.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left;
            this.Chk_Ne_plus_afficher_apres_MAJ.AutoSize = true;
            this.Chk_Ne_plus_afficher_apres_MAJ.Location = new System.Drawing.Point(12, 340);
            this.Chk_Ne_plus_afficher_apres_MAJ.Name = "Chk_Ne_plus_afficher_apres_MAJ";
            this.Chk_Ne_plus_afficher_apres_MAJ.Text = "Ne plus afficher après la mise à jour";
            this.Chk_Ne_plus_afficher_apres_MAJ.CheckedChanged += new System.EventHandler(this.Chk_Ne_plus_afficher_apres_MAJ_CheckedChanged);
            //
            // Frm_MAJ_disponibles
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(484, 371);
            this.Controls.Add(this.Label1);
            this.Controls.Add(this.Txt_Liste_des_mises_a_jour);
            this.Controls.Add(this.Chk_Ne_plus_afficher_apres_MAJ);
            this.Name = "Frm_MAJ_disponibles";
            this.Text = "Mises à jour disponibles";
            this.Load += new System.EventHandler(this.Frm_MAJ_disponibles_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        internal virtual System.Windows.Forms.Label Label1 { get; set; }
        internal virtual System.Windows.Forms.TextBox Txt_Liste_des_mises_a_jour { get; set; }
        internal virtual System.Windows.Forms.CheckBox Chk_Ne_plus_afficher_apres_MAJ { get; set; }

        /// <summary>
        /// Stays false until Load has finished, so a CheckedChanged raised during setup writes no
        /// setting.
        /// </summary>
        private bool _FrmLoad = false;

        public Frm_MAJ_disponibles()
        {
            InitializeComponent();
        }

        // Fonction pour traduire les éléments du Form à la langue choisie
        public void Traduction(Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel _Langue)
        {

        }

        private void Frm_MAJ_disponibles_Load(object sender, EventArgs e)
        {
            // La liste provient directement du fichier txt settings
            var _tps = "<Vide>";
            // Sauf si le mode Mise à jour vers Canal Support FDC
            if (Globals.GB___DOSSIER_13_Server == true) _tps = "Stable";

            // If no release matches, nothing is saved and the text box is left as it is, but
            // _FrmLoad is still set below.
            foreach (LIC_SETTINGS.ED2_Release _serv_info in ED2_FDC_Server_Releases)
            {
                string testOK = _serv_info.Name;
                // Both tests are case-sensitive. With _tps "Stable", a name such as "V_Stable_2"
                // matches and "V_Beta" does not. Because of the break below, only the first match
                // in list order is used.
                if (testOK.StartsWith("V_") == true && testOK.Contains(_tps) == true)
                {
                    var _Nom_de_la_MAJ = _serv_info.Name;
                    string PATH_MAJ = _serv_info.InstallURL;
                    string PATH_MAJ_tr = _serv_info.ExecURL;
                    string TXT_MAJ = _serv_info.ReleaseInfo.ToString();

                    // Enregistrer les infos pour l'upgrade en cours
                    LIC_TXT_Settings_Save("UpgradeServer", PATH_MAJ);
                    LIC_TXT_Settings_Save("UpgradeServer_tr", PATH_MAJ_tr);
                    LIC_TXT_Settings_Save("UpgradeTXT", TXT_MAJ);

                    LIC_TXT_Settings_Save("UpdateLater", "1");

                    // Each replacement runs on its own task and is marshalled back to the UI
                    // thread with Invoke, so their order is not fixed. The first replacement skips
                    // "PATH_MAJ" when it is followed by "_tr", so the _tr placeholder is kept.
                    Actualisation_des_mises_a_jour(PATH_MAJ);
                    Actualisation_des_mises_a_jour_tr(PATH_MAJ_tr);
                    Actualisation_des_mises_a_jour_tr_tr(TXT_MAJ);
                    break;
                }
            }

            _FrmLoad = true;
        }

        private void Actualisation_des_mises_a_jour(string URL)
        {
            // The task is never awaited. Invoke waits until the UI thread is free, and that is
            // after Load returns, so the text changes after the form has loaded.
            var _pTaskActualisationMAJ = Task.Factory.StartNew(() =>
            {
                var _url = URL;

                this.Invoke(new MethodInvoker(() =>
                {
                    // The negative lookahead means that in "PATH_MAJ_tr PATH_MAJ" only the second
                    // token is replaced. The match evaluator puts the URL in literally, so a '$'
                    // in it is not read as a substitution pattern.
                    Txt_Liste_des_mises_a_jour.Text = Regex.Replace(Txt_Liste_des_mises_a_jour.Text, "PATH_MAJ(?!_tr)", m => _url);
                }));
            });
        }

        private void Actualisation_des_mises_a_jour_tr(string URL)
        {
            var _pTaskActualisationMAJ = Task.Factory.StartNew(() =>
            {
                var _url = URL;

                this.Invoke(new MethodInvoker(() =>
                {
                    // A plain ordinal replace of every occurrence. It does nothing if the token is
                    // absent.
                    Txt_Liste_des_mises_a_jour.Text = Txt_Liste_des_mises_a_jour.Text.Replace("PATH_MAJ_tr", _url);
                }));
            });
        }

        private void Actualisation_des_mises_a_jour_tr_tr(string TXT_MAJ)
        {
            var _pTaskActualisationMAJ = Task.Factory.StartNew(() =>
            {
                var _texte = TXT_MAJ;

                this.Invoke(new MethodInvoker(() =>
                {
                    // Puts the release text from ReleaseInfo.ToString() in place of every TXT_MAJ
                    // token.
                    Txt_Liste_des_mises_a_jour.Text = Txt_Liste_des_mises_a_jour.Text.Replace("TXT_MAJ", _texte);
                }));
            });
        }

        private void Chk_Ne_plus_afficher_apres_MAJ_CheckedChanged(object sender, EventArgs e)
        {
            // When checked, the handler saves "2" under FORM_MAJ_DISPO_SHOW. When cleared, it
            // saves "1".
            if (_FrmLoad == true)
            {
                if (Chk_Ne_plus_afficher_apres_MAJ.Checked)
                {
                    LIC_TXT_Settings_Save("FORM_MAJ_DISPO_SHOW", "2");
                }
                else
                {
                    LIC_TXT_Settings_Save("FORM_MAJ_DISPO_SHOW", "1");
                }
            }
        }
    }
}
