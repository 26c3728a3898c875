using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using VIBlend.WinForms.Controls;

namespace Torlavo.lib.Impression
{
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    internal partial class Frm_Ajouter_Modeles_Internet : System.Windows.Forms.Form
    {
        private System.ComponentModel.IContainer components;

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

        // REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        // Il peut être modifié en utilisant le Concepteur Windows Form.  
        // Ne la modifiez pas en utilisant l'éditeur de code.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
        }

        internal virtual System.Windows.Forms.Panel PnlChoix { get; set; }

        internal virtual VIBlend.WinForms.Controls.vButton BtnContinuer { get; set; }

        internal virtual System.Windows.Forms.RadioButton RadioInternet { get; set; }

        internal virtual System.Windows.Forms.Label Label1 { get; set; }

        internal virtual System.Windows.Forms.Label Label2 { get; set; }

        internal virtual System.Windows.Forms.ImageList ImageList1 { get; set; }

        internal virtual System.Windows.Forms.Panel PnlModelWeb { get; set; }

        internal virtual System.Windows.Forms.Label Label8 { get; set; }

        internal virtual VIBlend.WinForms.Controls.vButton BtnOvrir_PnlWeb_Local { get; set; }

        internal virtual VIBlend.WinForms.Controls.vButton BtnOuvrir_PnlWeb_Web { get; set; }

        internal virtual VIBlend.WinForms.Controls.vButton BtnActu_PnlWeb_Web { get; set; }

        internal virtual VIBlend.WinForms.Controls.vButton BtnActu_PnlWeb_Local { get; set; }

        internal virtual System.Windows.Forms.Label Label9 { get; set; }

        internal virtual VIBlend.WinForms.Controls.vButton BtnRemplace_PnlWeb_Mdl { get; set; }

        internal virtual VIBlend.WinForms.Controls.vButton BtnAjout_PnlWeb_Mdl { get; set; }

        internal virtual System.ComponentModel.BackgroundWorker BackgroundWorkerWeb { get; set; }

        internal virtual System.ComponentModel.BackgroundWorker BackgroundWorkerProgressBar { get; set; }

        internal virtual System.Windows.Forms.PictureBox PictureBox1 { get; set; }

        internal virtual VIBlend.WinForms.Controls.vButton Btn_PlnWeb_Precedent { get; set; }

        internal virtual System.Windows.Forms.RadioButton RadioReinit { get; set; }

        internal virtual System.Windows.Forms.CheckBox ChkConfirmer { get; set; }

        internal virtual System.Windows.Forms.Panel PnlPrgBar { get; set; }

        internal virtual System.Windows.Forms.Label LblMsgPrgBar { get; set; }

        internal virtual System.Windows.Forms.ProgressBar PrgBarWeb { get; set; }

        internal virtual System.Windows.Forms.Panel Pnl_Reinit { get; set; }

        internal virtual VIBlend.WinForms.Controls.vButton BtnPrecedent_Pnl_Reinit { get; set; }

        internal virtual System.Windows.Forms.PictureBox PictureBox2 { get; set; }

        internal virtual VIBlend.WinForms.Controls.vButton BtnQuitter { get; set; }

        internal virtual System.Windows.Forms.Label Label7 { get; set; }

        internal virtual System.Windows.Forms.Label Label10 { get; set; }

        internal virtual VIBlend.WinForms.Controls.vCircularProgressBar VCircularProgressBar1 { get; set; }

        internal virtual System.Windows.Forms.Label Lbl_traiement_en_cours { get; set; }

        internal virtual System.Windows.Forms.CheckBox chk_mode_torlavo_force { get; set; }

        internal virtual System.Windows.Forms.DataGridView DTGV_Modeles_Web { get; set; }

        internal virtual System.Windows.Forms.DataGridView DTGV_Modeles_Local { get; set; }

        internal virtual System.Windows.Forms.DataGridViewCheckBoxColumn DTGV_Modeles_Web_Chk { get; set; }

        internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Modeles_Web_Type_rapport { get; set; }

        internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Modeles_Web_Nom { get; set; }

        internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Modeles_Web_Nom_Fichier { get; set; }

        internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Modeles_Web_Code { get; set; }

        internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Modeles_Statut { get; set; }

        internal virtual System.Windows.Forms.DataGridViewCheckBoxColumn DTGV_Modeles_Local_Chk { get; set; }

        internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Modeles_Local_Type_rapport { get; set; }

        internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Modeles_Local_Nom { get; set; }

        internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Modeles_Local_Nom_Fichier { get; set; }

        internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Modeles_Local_Code { get; set; }

        internal virtual System.Windows.Forms.DataGridViewTextBoxColumn DTGV_Modeles_Local_Statut { get; set; }

        bool lancement_modele_effectue = false;
        public bool chk_mode_torlavo_force_visible
        {
            get
            {
                return true;
            }

            set
            {
            }
        }
        internal string Information_telechargelent;
        bool VCircularProgressBar1_active = false;
        string repertoire_des_modeles_internet;
        string repertoire_des_modeles_internet_TORLAVO;
        // Traduction 

        public void Traduction(Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel _Langue)
        {
        }

        public Frm_Ajouter_Modeles_Internet()
        {
            InitializeComponent();
            // This call is required by the designer.

            // Add any initialization after the InitializeComponent() call.
        }
        private void Frm_Choix_Load(object sender, EventArgs e)
        {
        }

        private void DTGV_Modeles_Web_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
        }

        private void DTGV_Modeles_Web_CellClick(object sender, DataGridViewCellEventArgs e)
        {
        }

        private void DTGV_Modeles_Web_KeyUp(object sender, KeyEventArgs e)
        {
        }

        public void BtnContinuer_Click(object sender, EventArgs e)
        {
        }

        private void BtnActuWeb_Click(object sender, EventArgs e)
        {
        }

        private void BtnActuLocal_Click(object sender, EventArgs e)
        {
        }

        private void BtnActuLocal__Click()
        {
        }
        private void BtnOvrirLocal_Click(object sender, EventArgs e)
        {
        }

        private void BtnAjout_PnlWeb_Mdl_Click(object sender, EventArgs e)
        {
        }

        private void BtnRemplace_PnlWeb_Mdl_Click(object sender, EventArgs e)
        {
        }

        private void BtnQuitter_Click(object sender, EventArgs e)
        {
        }

        private void BtnOuvrirWeb_Click(object sender, EventArgs e)
        {
        }

        private void BtnPrecedent_Pnl_Reinit_Click(object sender, EventArgs e)
        {
        }

        private void Btn_PlnWeb_Precedent_Click(object sender, EventArgs e)
        {
        }

        internal void AffichierPanelChoix()
        {
            Pnl_Reinit.Dock = DockStyle.None;
            Pnl_Reinit.Visible = false;
            PnlModelWeb.Visible = false;
            PnlChoix.Dock = DockStyle.Fill;
            PnlChoix.Visible = true;
            chk_mode_torlavo_force_visible = false;
        }

        internal void AfficherChoixWeb()
        {
            PnlChoix.Dock = DockStyle.None;
            PnlChoix.Visible = false;
            Pnl_Reinit.Visible = false;
            Pnl_Reinit.Dock = DockStyle.None;
            PnlModelWeb.Dock = DockStyle.Fill;
            PnlModelWeb.Visible = true;
            chk_mode_torlavo_force_visible = false;
            SetPrgBarDevant();
            RechercheModeleSurLeWeb(false, false);
        }

        private void RadioReinit_CheckedChanged(object sender, EventArgs e)
        {
        }

        private void VCircularProgressBar1_Click(object sender, EventArgs e)
        {
        }

        private void VCircularProgressBar1_ValueChanged(object sender, EventArgs e)
        {
        }

        internal void RechercheModeleSurLeWeb(bool ReinitListeModel, bool mode_torlavo_force)
        {
        }
        internal void RechercheModeleSurLeWeb_Actualiser_liste()
        {
        }
        internal void RechercheModeleSurLeWeb_Actualiser_liste_tr()
        {
        }
        internal void Ajouter_Remplacer_ModeleSelectionne(bool Forcer_ajout)
        {
        }
        internal void OuvrirFichierSurWeb(int num_index)
        {
        }
        internal void Lstv_setListeVide(DataGridView _lstv)
        {
            _lstv.Rows.Clear();
        }
        internal void LblMsgPrgBar_SetText(string text)
        {
            if (LblMsgPrgBar.InvokeRequired)
            {
                LblMsgPrgBar.Invoke(new Action<string>(LblMsgPrgBar_SetText), new object[] { text });
            }
            else
            {
                LblMsgPrgBar.Text = text;
            }
        }
        internal void Progrssbar_SetModifTelecharagement(int ValMax)
        {
        }
        internal void SetpRGbARa100()
        {
        }
        internal void SetMajPrgpar()
        {
            if (PrgBarWeb.InvokeRequired)
            {
                PrgBarWeb.Invoke(new Action(SetMajPrgpar));
            }
            else
            {
                if (PrgBarWeb.Maximum == 0)
                {
                    PrgBarWeb.Maximum = 1;
                    PrgBarWeb.Step = 1;
                }
                else if (PrgBarWeb.Maximum == PrgBarWeb.Value)
                {
                    PrgBarWeb.Value = 1;
                    return;
                }
                PrgBarWeb.Step = 1;
                PrgBarWeb.Value = PrgBarWeb.Value + 1;
            }
        }
        internal void SetMajPrg_carillon_ON()
        {
            if (PrgBarWeb.InvokeRequired)
            {
                PrgBarWeb.Invoke(new Action(SetMajPrg_carillon_ON));
            }
            else
            {
                VCircularProgressBar1_active = true;
            }
        }
        internal void SetMajPrg_carillon_OFF()
        {
            if (PrgBarWeb.InvokeRequired)
            {
                PrgBarWeb.Invoke(new Action(SetMajPrg_carillon_OFF));
            }
            else
            {
                VCircularProgressBar1_active = false;
            }
        }
        internal void SetPrgBarDerriere()
        {
            if (PrgBarWeb.InvokeRequired)
            {
                PrgBarWeb.Invoke(new Action(SetPrgBarDerriere));
            }
            else
            {
                PrgBarWeb.BackColor = Color.FromArgb(255, 255, 192);
                VCircularProgressBar1.BackColor = PrgBarWeb.BackColor;
            }
        }
        void setInverserPrgbar()
        {
            if (PrgBarWeb.InvokeRequired)
            {
                PrgBarWeb.Invoke(new Action(setInverserPrgbar));
            }
            else
            {
                PrgBarWeb.BackColor = Color.FromArgb(255, 255, 192);
                VCircularProgressBar1.BackColor = PrgBarWeb.BackColor;
            }
        }
        void SetPrgBarDevant()
        {
            if (InvokeRequired)
            {
                PrgBarWeb.Invoke(new Action(SetPrgBarDevant));
            }
            else
            {
                PrgBarWeb.BackColor = Color.White;
                VCircularProgressBar1.BackColor = PrgBarWeb.BackColor;
            }
        }
        private void BackgroundWorkerWeb_Disposed(object sender, EventArgs e)
        {
            LblMsgPrgBar_SetText("(Fin)");
            SetMajPrg_carillon_OFF();
        }
        private void BackgroundWorkerWeb_DoWork(object sender, DoWorkEventArgs e)
        {
            repertoire_des_modeles_internet = Decoupe.Dossier_Runtime_FichiersTemps + @"\modeles_web\" + DTGV_Modeles_Web.CurrentRow.Cells[1].Value.ToString() + @"\" + DTGV_Modeles_Web.CurrentRow.Cells[3].Value.ToString();
            repertoire_des_modeles_internet_TORLAVO = Decoupe.Dossier_utilisateur_torlavo_rec_web + @"\modeles_web\" + DTGV_Modeles_Web.CurrentRow.Cells[1].Value.ToString() + @"\" + DTGV_Modeles_Web.CurrentRow.Cells[3].Value.ToString();
            if (!System.IO.Directory.Exists(Decoupe.Dossier_utilisateur_torlavo_rec_web + @"\modeles_web"))
            {
                System.IO.Directory.CreateDirectory(Decoupe.Dossier_utilisateur_torlavo_rec_web + @"\modeles_web");
            }
            if (!System.IO.Directory.Exists(Decoupe.Dossier_utilisateur_torlavo_rec_web + @"\modeles_web\" + DTGV_Modeles_Web.CurrentRow.Cells[1].Value.ToString() + @"\" + DTGV_Modeles_Web.CurrentRow.Cells[3].Value.ToString()))
            {
                System.IO.Directory.CreateDirectory(repertoire_des_modeles_internet_TORLAVO);
            }
            DataBase.sql_adapter1 = DataBase.DBB_Torlavo_obdc_TorlavoWww_odbc(ref DataBase.DBS_TorlavoWww, "select min(Mdl_id) as Mdl_idMin from www_modeles where  Mdl_Nom = " + DataBase.ServerDB_SendVarChar("", DTGV_Modeles_Web.CurrentRow.Cells[2].Value.ToString()), "Modèles web", "Recherche du numéro max de cette version de modèle", this.Name, false);
            if (DecoupeOdbc.DetectErreur_SQL(ref DataBase.DBS_TorlavoWww, "DBB_Torlavo_obdc_TorlavoWww", "Query = select min(Mdl_id) as Mdl_idMin from www_modeles where  Mdl_Nom = " + DataBase.ServerDB_SendVarChar("", DTGV_Modeles_Web.CurrentRow.Cells[2].Value.ToString()) + " ---> imposible de sélectionner modèle sur notre site Internet,adresse url = " + Decoupe.URL_site_torlavo_Server + Decoupe.URL_site_torlavo_Server_Exec_Requete))
            {
                return;
            }
            int num;
            num = Convert.ToInt32(DataBase.sql_query1.Rows[0]["Mdl_idMin"]);
            DataBase.sql_adapter1 = DataBase.DBB_Torlavo_obdc_TorlavoWww_odbc(ref DataBase.DBS_TorlavoWww, "select count(mdl_versionmax) as mdl_versionmaxCount from www_modeles where Mdl_Nom =" + DataBase.ServerDB_SendVarChar("", DTGV_Modeles_Web.CurrentRow.Cells[2].Value.ToString()), "Modèles web", "Recherche du numero max de cette version de modele", this.Name, false);
            if (DecoupeOdbc.DetectErreur_SQL(ref DataBase.DBS_TorlavoWww, "DBB_Torlavo_obdc_TorlavoWww", "Query = select count(mdl_versionmax) as mdl_versionmaxCount from www_modeles where Mdl_Nom =" + DataBase.ServerDB_SendVarChar("", DTGV_Modeles_Web.CurrentRow.Cells[2].Value.ToString()) + " ---> imposible de sélectionner modèle sur notre site Internet,adresse url = " + Decoupe.URL_site_torlavo_Server + Decoupe.URL_site_torlavo_Server_Exec_Requete))
            {
                return;
            }
            int num2;
            num2 = Convert.ToInt32(DataBase.sql_query1.Rows[0]["mdl_versionmaxCount"]);
            bool chargement = false;
            while (num <= num2)
            {
                chargement = true;
                Query_ChargerVersionInternet(DTGV_Modeles_Web.CurrentRow.Cells[2].Value.ToString(), num - 1, num, delegate
                {
                    chargement = false;
                });
                while (chargement)
                {
                    Application.DoEvents();
                    Thread.Sleep(10);
                }
                num++;
            }
        }
        private void BackgroundWorkerProgressBar_DoWork(object sender, DoWorkEventArgs e)
        {
        }
        private void BackgroundWorkerWeb_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
        }
        private void BackgroundWorkerProgressBar_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
        }
    }
}
