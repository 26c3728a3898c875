/*
 * Runs a tray window that synchronises client folders with a cloud service, either on demand or on
 * a timed cycle. On load, the configuration is read, the tray icon is shown and a one-second timer
 * starts. The timer counts ticks and, when the count reaches the period, starts a silent run on a
 * background thread. The start button starts the same run with messages, and the pause button and
 * tray menu share one pause flag that holds the count. Closing the window only hides it, and the
 * tray's Quitter stops the timer and exits.
 */
using Torlavo_SecureRandom_Globals;
using Torlavo_Constants_Globals;
using Torlavo_Genese_Directories_Files;
using Ralbenex.XMLUtilities;
using Torlavo.Controles;
using Torlavo.Cryptage;
using Torlavo.Data;
using Torlavo.DataSet_DataBase_XML;
using Torlavo.Fonction_Communes;
using Torlavo.Fonction_Communes.C_Contraintes;
using Torlavo.Logs_Fichiers_Windows.Fonctions;
using Torlavo.Parametres;
using Torlavo.Synchro;
using Torlavo.Synchro_Liste_Messages;
using ZalmeRix.Properties;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Newtonsoft.Json.Linq;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Threading;
using System.Windows.Forms;


namespace ZalmeRix
{
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    internal partial class Frm_TORLAVO_Synchro : System.Windows.Forms.Form
    {
        
        //Form remplace la méthode Dispose pour nettoyer la liste des composants.
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            // The timer, tray icon and context menu were created with components as their
            // container, so disposing it releases them. Child controls are released by
            // base.Dispose. When disposing is false, only the base class runs.
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        
        //Requis par le Concepteur Windows Form
        private System.ComponentModel.IContainer components;
        
        //REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        //Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        //Ne la modifiez pas en utilisant l'éditeur de code.
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.VTabControl_Principal = new VIBlend.WinForms.Controls.vTabControl();
            this.VTabPage_Introduction = new VIBlend.WinForms.Controls.vTabPage();
            this.VTabPage_Dossiers_Up = new VIBlend.WinForms.Controls.vTabPage();
            this.VTabPage_Dossier_Down = new VIBlend.WinForms.Controls.vTabPage();
            this.Lbl_Etat_transferts = new Label();
            this.Lbl_Etat_Stats = new Label();
            this.Btn_Lancer_synchro_dossier = new VIBlend.WinForms.Controls.vButton();
            this.Btn_Mettre_en_Pause = new VIBlend.WinForms.Controls.vButton();
            this.DTGV_Dossiers = new DataGridView();
            this.DTGV_Dossiers_id = new DataGridViewTextBoxColumn();
            this.DTGV_Dossiers_Etat_Transfert = new DataGridViewTextBoxColumn();
            this.DTGV_Dossiers_Date_Modification = new DataGridViewTextBoxColumn();
            this.DTGV_Dossiers_Num_Dossier = new DataGridViewTextBoxColumn();
            this.DTGV_Dossiers_Details = new DataGridViewTextBoxColumn();
            this.DTGV_Dossiers_Export = new DataGridView();
            this.DTGV_Dossiers_Export_Id = new DataGridViewTextBoxColumn();
            this.DTGV_Dossiers_Export_EtatTransfert = new DataGridViewTextBoxColumn();
            this.DTGV_Dossiers_Export_Date_modif = new DataGridViewTextBoxColumn();
            this.DTGV_Dossiers_Export_num_dossiers = new DataGridViewTextBoxColumn();
            this.Timer_1_seconde_SynchroDossiers = new System.Windows.Forms.Timer(this.components);
            this.NotifyIcon_TORLAVOCloud = new NotifyIcon(this.components);
            this.ContextMenu1 = new ContextMenuStrip(this.components);
            this.ContextMenuOuvrir = new ToolStripMenuItem();
            this.MettreEnPauseLaSynchronisationToolStripMenuItem = new ToolStripMenuItem();
            this.ContextMenuQuitter = new ToolStripMenuItem();
            this.SuspendLayout();
            //
            // VTabControl_Principal
            //
            this.VTabControl_Principal.Dock = DockStyle.Fill;
            this.VTabControl_Principal.Name = "VTabControl_Principal";
            this.VTabControl_Principal.TabPages.Add(this.VTabPage_Introduction);
            this.VTabControl_Principal.TabPages.Add(this.VTabPage_Dossiers_Up);
            this.VTabControl_Principal.TabPages.Add(this.VTabPage_Dossier_Down);
            this.VTabPage_Introduction.Name = "VTabPage_Introduction";
            this.VTabPage_Introduction.Text = "Synchronisation";
            this.VTabPage_Introduction.SurfaceArea.Controls.Add(this.Btn_Mettre_en_Pause);
            this.VTabPage_Introduction.SurfaceArea.Controls.Add(this.Btn_Lancer_synchro_dossier);
            this.VTabPage_Introduction.SurfaceArea.Controls.Add(this.Lbl_Etat_Stats);
            this.VTabPage_Introduction.SurfaceArea.Controls.Add(this.Lbl_Etat_transferts);
            this.VTabPage_Dossiers_Up.Name = "VTabPage_Dossiers_Up";
            this.VTabPage_Dossiers_Up.Text = "Dossiers envoyés";
            this.VTabPage_Dossiers_Up.SurfaceArea.Controls.Add(this.DTGV_Dossiers);
            this.VTabPage_Dossier_Down.Name = "VTabPage_Dossier_Down";
            this.VTabPage_Dossier_Down.Text = "Dossiers reçus";
            this.VTabPage_Dossier_Down.SurfaceArea.Controls.Add(this.DTGV_Dossiers_Export);
            //
            // Lbl_Etat_transferts, Lbl_Etat_Stats
            //
            this.Lbl_Etat_transferts.Dock = DockStyle.Top;
            this.Lbl_Etat_transferts.Name = "Lbl_Etat_transferts";
            this.Lbl_Etat_transferts.Size = new System.Drawing.Size(600, 40);
            this.Lbl_Etat_Stats.Dock = DockStyle.Top;
            this.Lbl_Etat_Stats.Name = "Lbl_Etat_Stats";
            this.Lbl_Etat_Stats.Size = new System.Drawing.Size(600, 60);
            //
            // Btn_Lancer_synchro_dossier, Btn_Mettre_en_Pause
            //
            this.Btn_Lancer_synchro_dossier.Location = new System.Drawing.Point(12, 110);
            this.Btn_Lancer_synchro_dossier.Name = "Btn_Lancer_synchro_dossier";
            this.Btn_Lancer_synchro_dossier.Size = new System.Drawing.Size(260, 34);
            this.Btn_Lancer_synchro_dossier.Text = "Lancer la synchronisation";
            this.Btn_Lancer_synchro_dossier.Click += new EventHandler(this.Btn_Lancer_synchro_dossier_Click);
            this.Btn_Mettre_en_Pause.Location = new System.Drawing.Point(284, 110);
            this.Btn_Mettre_en_Pause.Name = "Btn_Mettre_en_Pause";
            this.Btn_Mettre_en_Pause.Size = new System.Drawing.Size(260, 34);
            this.Btn_Mettre_en_Pause.Text = "Mettre en pause la synchronisation";
            this.Btn_Mettre_en_Pause.Click += new EventHandler(this.Btn_Mettre_en_Pause_Click);
            //
            // DTGV_Dossiers
            //
            this.DTGV_Dossiers.AllowUserToAddRows = false;
            this.DTGV_Dossiers.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
            this.DTGV_Dossiers.Columns.AddRange(new DataGridViewColumn[] { this.DTGV_Dossiers_id, this.DTGV_Dossiers_Etat_Transfert, this.DTGV_Dossiers_Date_Modification, this.DTGV_Dossiers_Num_Dossier, this.DTGV_Dossiers_Details });
            this.DTGV_Dossiers.Dock = DockStyle.Fill;
            this.DTGV_Dossiers.Name = "DTGV_Dossiers";
            this.DTGV_Dossiers.ReadOnly = true;
            this.DTGV_Dossiers_id.HeaderText = "Id";
            this.DTGV_Dossiers_id.Name = "DTGV_Dossiers_id";
            this.DTGV_Dossiers_Etat_Transfert.HeaderText = "Etat du transfert";
            this.DTGV_Dossiers_Etat_Transfert.Name = "DTGV_Dossiers_Etat_Transfert";
            this.DTGV_Dossiers_Date_Modification.HeaderText = "Date de modification";
            this.DTGV_Dossiers_Date_Modification.Name = "DTGV_Dossiers_Date_Modification";
            this.DTGV_Dossiers_Num_Dossier.HeaderText = "Dossier";
            this.DTGV_Dossiers_Num_Dossier.Name = "DTGV_Dossiers_Num_Dossier";
            this.DTGV_Dossiers_Details.HeaderText = "Détails";
            this.DTGV_Dossiers_Details.Name = "DTGV_Dossiers_Details";
            //
            // DTGV_Dossiers_Export
            //
            this.DTGV_Dossiers_Export.AllowUserToAddRows = false;
            this.DTGV_Dossiers_Export.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
            this.DTGV_Dossiers_Export.Columns.AddRange(new DataGridViewColumn[] { this.DTGV_Dossiers_Export_Id, this.DTGV_Dossiers_Export_EtatTransfert, this.DTGV_Dossiers_Export_Date_modif, this.DTGV_Dossiers_Export_num_dossiers });
            this.DTGV_Dossiers_Export.Dock = DockStyle.Fill;
            this.DTGV_Dossiers_Export.Name = "DTGV_Dossiers_Export";
            this.DTGV_Dossiers_Export.ReadOnly = true;
            this.DTGV_Dossiers_Export_Id.HeaderText = "Id";
            this.DTGV_Dossiers_Export_Id.Name = "DTGV_Dossiers_Export_Id";
            this.DTGV_Dossiers_Export_EtatTransfert.HeaderText = "Etat du transfert";
            this.DTGV_Dossiers_Export_EtatTransfert.Name = "DTGV_Dossiers_Export_EtatTransfert";
            this.DTGV_Dossiers_Export_Date_modif.HeaderText = "Date de modification";
            this.DTGV_Dossiers_Export_Date_modif.Name = "DTGV_Dossiers_Export_Date_modif";
            this.DTGV_Dossiers_Export_num_dossiers.HeaderText = "Dossier";
            this.DTGV_Dossiers_Export_num_dossiers.Name = "DTGV_Dossiers_Export_num_dossiers";
            //
            // Timer_1_seconde_SynchroDossiers
            //
            this.Timer_1_seconde_SynchroDossiers.Interval = 1000;
            this.Timer_1_seconde_SynchroDossiers.Tick += new EventHandler(this.Timer_1_seconde_SynchroDossiers_Tick);
            //
            // ContextMenu1
            //
            this.ContextMenu1.Items.AddRange(new ToolStripItem[] { this.ContextMenuOuvrir, this.MettreEnPauseLaSynchronisationToolStripMenuItem, this.ContextMenuQuitter });
            this.ContextMenu1.Name = "ContextMenu1";
            this.ContextMenuOuvrir.Name = "ContextMenuOuvrir";
            this.ContextMenuOuvrir.Text = "Ouvrir";
            this.ContextMenuOuvrir.Click += new EventHandler(this.ContextMenuOuvrir_Click);
            this.MettreEnPauseLaSynchronisationToolStripMenuItem.Name = "MettreEnPauseLaSynchronisationToolStripMenuItem";
            this.MettreEnPauseLaSynchronisationToolStripMenuItem.Text = "Mettre en pause la synchronisation";
            this.MettreEnPauseLaSynchronisationToolStripMenuItem.Click += new EventHandler(this.MettreEnPauseLaSynchronisationToolStripMenuItem_Click);
            this.ContextMenuQuitter.Name = "ContextMenuQuitter";
            this.ContextMenuQuitter.Text = "Quitter";
            this.ContextMenuQuitter.Click += new EventHandler(this.ContextMenuQuitter_Click);
            //
            // NotifyIcon_TORLAVOCloud
            //
            this.NotifyIcon_TORLAVOCloud.ContextMenuStrip = this.ContextMenu1;
            this.NotifyIcon_TORLAVOCloud.Icon = My.Resources.Resources.torlavo_Cloud;
            this.NotifyIcon_TORLAVOCloud.Text = "TORLAVO Synchro";
            this.NotifyIcon_TORLAVOCloud.MouseDoubleClick += new MouseEventHandler(this.NotifyIcon_TORLAVOCloud_MouseDoubleClick);
            this.NotifyIcon_TORLAVOCloud.BalloonTipClicked += new EventHandler(this.NotifyIcon_TORLAVOCloud_BalloonTipClicked);
            //
            // Frm_TORLAVO_Synchro
            //
            this.ClientSize = new System.Drawing.Size(640, 400);
            this.Controls.Add(this.VTabControl_Principal);
            this.Icon = My.Resources.Resources.torlavo_Cloud;
            this.Name = "Frm_TORLAVO_Synchro";
            this.Text = "TORLAVO Synchro";
            this.Load += new EventHandler(this.OnLoadFramePrint);
            this.FormClosing += new FormClosingEventHandler(this.Frm_TORLAVO_Synchro_FormClosing);
            this.ResumeLayout(false);
        }
        
        internal virtual VIBlend.WinForms.Controls.vTabControl VTabControl_Principal { get; set; }
        
        internal virtual VIBlend.WinForms.Controls.vTabPage VTabPage_Dossiers_Up { get; set; }
        
        /// <summary>
        /// Read-only grid on the "Dossiers envoyés" tab, with five columns filled to the tab's
        /// width and no blank row for adding entries.
        /// </summary>
        public virtual DataGridView DTGV_Dossiers { get; set; }
        
        internal virtual VIBlend.WinForms.Controls.vTabPage VTabPage_Introduction { get; set; }
        
        internal virtual Label Lbl_Etat_transferts { get; set; }
        
        internal virtual DataGridViewTextBoxColumn DTGV_Dossiers_id { get; set; }
        
        internal virtual DataGridViewTextBoxColumn DTGV_Dossiers_Etat_Transfert { get; set; }
        
        internal virtual DataGridViewTextBoxColumn DTGV_Dossiers_Date_Modification { get; set; }
        
        internal virtual DataGridViewTextBoxColumn DTGV_Dossiers_Num_Dossier { get; set; }
        
        internal virtual DataGridViewTextBoxColumn DTGV_Dossiers_Details { get; set; }
        
        public virtual Panel PnlMsg_Wait { get; set; }
        
        /// <summary>
        /// One-second timer owned by components; its Tick handler drives the automatic
        /// synchronisation cycle.
        /// </summary>
        internal virtual System.Windows.Forms.Timer Timer_1_seconde_SynchroDossiers { get; set; }
        
        /// <summary>
        /// Tray icon that is the way back to the hidden window, through a double-click, a click on
        /// its balloon, or the Ouvrir menu entry.
        /// </summary>
        internal virtual NotifyIcon NotifyIcon_TORLAVOCloud { get; set; }
        
        internal virtual ContextMenuStrip ContextMenu1 { get; set; }
        
        internal virtual ToolStripMenuItem ContextMenuOuvrir { get; set; }
        
        internal virtual ToolStripMenuItem ContextMenuQuitter { get; set; }
        
        internal virtual VIBlend.WinForms.Controls.vTabPage VTabPage_Dossier_Down { get; set; }
        
        /// <summary>
        /// Read-only grid on the "Dossiers reçus" tab, with the same columns as DTGV_Dossiers
        /// except Détails.
        /// </summary>
        public virtual DataGridView DTGV_Dossiers_Export { get; set; }
        
        internal virtual DataGridViewTextBoxColumn DTGV_Dossiers_Export_Id { get; set; }
        
        internal virtual DataGridViewTextBoxColumn DTGV_Dossiers_Export_EtatTransfert { get; set; }
        
        internal virtual DataGridViewTextBoxColumn DTGV_Dossiers_Export_Date_modif { get; set; }
        
        internal virtual DataGridViewTextBoxColumn DTGV_Dossiers_Export_num_dossiers { get; set; }
        
        internal virtual VIBlend.WinForms.Controls.vButton Btn_Options_Parametres { get; set; }
        
        internal virtual VIBlend.WinForms.Controls.vButton Btn_Lancer_synchro_dossier { get; set; }
        
        /// <summary>
        /// Toggles Pause_compteur; its caption is rewritten by that property so that it names the
        /// action the next click will take.
        /// </summary>
        internal virtual VIBlend.WinForms.Controls.vButton Btn_Mettre_en_Pause { get; set; }
        
        internal virtual ToolStripMenuItem MettreEnPauseLaSynchronisationToolStripMenuItem { get; set; }
        
        internal virtual Label Lbl_Etat_Stats { get; set; }
        
        internal virtual Label Lbl_lblStats { get; set; }
        
        internal virtual VIBlend.WinForms.Controls.vTabPage VTabPage_Initialisation { get; set; }
        
        internal virtual Label Lbl_Information_PC_referent { get; set; }
        
        internal virtual Label Label2 { get; set; }
        
        internal virtual VIBlend.WinForms.Controls.vButton Btn_PC_Referent_supprimer { get; set; }
        
        internal virtual VIBlend.WinForms.Controls.vButton Btn_PC_Referent_definir { get; set; }
        
        internal virtual Label Label10 { get; set; }
        
        internal virtual VIBlend.WinForms.Controls.vButton Btn_PC_Referent_definir_MDP_Admin { get; set; }
        
        internal virtual Label Label8 { get; set; }
        
        internal virtual Label Label9 { get; set; }
        
        internal virtual VIBlend.WinForms.Controls.vButton Btn_Options_Parametres2 { get; set; }
        
        internal virtual VIBlend.WinForms.Controls.vButton Btn_Comparaison_Facturation { get; set; }
        
        internal virtual VIBlend.WinForms.Controls.vButton Btn_Envoyer_parametre_online { get; set; }
        
        internal virtual Label Label6 { get; set; }
        
        internal virtual PictureBox Pict_Initialisation_Referent { get; set; }
        
        internal virtual PictureBox Pict_InitialisationMDPAdmin { get; set; }
        
        internal virtual PictureBox Pict_InitialisationParametre { get; set; }
        
        internal virtual PictureBox Pic_initialisation { get; set; }
        
        private int version_cloud;
        /// <summary>
        /// Set true only at the end of the Load handler, after the timer has already started.
        /// </summary>
        public bool _formLoaded;
        private Torlavo.Control_Vblend.C_Sizer Cs;
        
        public string Titre_Fenetre;
        private bool _mode_demarrage_visible;
        

        internal Ctrl_Wait_frm CtrlMsg_Wait_frm;
        private bool _affichmsg_Wait_frm;
        



        private Frm_TORLAVO_Synchro.Affichage_PnlMsg_Wait_OFFEventHandler Affichage_PnlMsg_Wait_OFFEvent;


        public delegate void Affichage_PnlMsg_Wait_OFFEventHandler(object sender, EventArgs e);

        public delegate void Affichage_PnlMsg_WaitEventHandler(object sender, EventArgs e);

        public event Affichage_PnlMsg_Wait_OFFEventHandler Affichage_PnlMsg_Wait_OFF
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            add
            {
                // Subscribers are chained into the private delegate field with Delegate.Combine.
                // When the last handler is removed, Delegate.Remove returns null, so the field is
                // null again whenever nobody is subscribed.
                this.Affichage_PnlMsg_Wait_OFFEvent = (Affichage_PnlMsg_Wait_OFFEventHandler)Delegate.Combine(this.Affichage_PnlMsg_Wait_OFFEvent, value);
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            remove
            {
                this.Affichage_PnlMsg_Wait_OFFEvent = (Affichage_PnlMsg_Wait_OFFEventHandler)Delegate.Remove(this.Affichage_PnlMsg_Wait_OFFEvent, value);
            }
        }

        private Frm_TORLAVO_Synchro.Affichage_PnlMsg_WaitEventHandler Affichage_PnlMsg_WaitEvent;

        public event Affichage_PnlMsg_WaitEventHandler Affichage_PnlMsg_Wait
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            add
            {
                // Same explicit add and remove pattern as Affichage_PnlMsg_Wait_OFF, kept in its
                // own private delegate field.
                this.Affichage_PnlMsg_WaitEvent = (Affichage_PnlMsg_WaitEventHandler)Delegate.Combine(this.Affichage_PnlMsg_WaitEvent, value);
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            remove
            {
                this.Affichage_PnlMsg_WaitEvent = (Affichage_PnlMsg_WaitEventHandler)Delegate.Remove(this.Affichage_PnlMsg_WaitEvent, value);
            }
        }
        public bool Affichage_message_Wait
        {

            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return true;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public Frm_TORLAVO_Synchro(string[] arg)
        {
            // The arguments are not read here; the constructor only builds the controls, and the
            // configuration waits for the Load event.
            InitializeComponent();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Traduction(Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel _Langue)
        {
        }

        private bool PC_Referent_a_definir;

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Fn_Verif_PC_Non_Referent_OU_Synchro_Interdite(Type_SynchroReferent _Verif_PC_Non_Referent_OU_Synchro_Interdite)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnLoadFramePrint(object sender, EventArgs e)
        {
            // LoadConfig must run before the timer starts because it sets the tick period. With
            // the period still 0, the first tick would raise the counter to 1, which is at least
            // 0, and a run would start after one second.
            LoadConfig();
            // Called after LoadConfig so that the tray tooltip takes the window title as it stands
            // once the form is loading.
            Affichage_Systray();
            Timer_1_seconde_SynchroDossiers.Start();
            // Marks the end of loading; it is set after the timer starts, so a tick can never see
            // it false once the timer has begun.
            _formLoaded = true;
        }

        /// <summary>
        /// Chargement des paramètres de la configuration
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void LoadConfig()
        {
            // The address of TORLAVO Cloud's synchronisation is a setting of this machine; without it
            // the synchronisation asks for the configuration.
            TORLAVO_Synchro.Adresse_Cloud = Environment.GetEnvironmentVariable("TORLAVO_CLOUD_URL") ?? "";
            // A client base directory that is already set is kept. When it is empty, it becomes
            // the program directory passed through SecuriteAntiSlashAbsent with "Clients"
            // appended.
            if (string.IsNullOrEmpty(Mdp_Environnement_Logiciel.Ref_Variables_programme.Repertoire_base_Clients))
                Mdp_Environnement_Logiciel.Ref_Variables_programme.Repertoire_base_Clients = Mdl_Operations_Fichiers.SecuriteAntiSlashAbsent(Mdp_Environnement_Logiciel.Ref_Variables_programme.Repertoire_Programme_Diag, false) + "Clients";
            // An automatic synchronisation every ten minutes.
            timout_bouton_Btn_Lancer_synchro_dossier_base = 600;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void FrameME_Resize(object sender, EventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void NotifyIcon_TORLAVOCloud_MouseClick(object sender, MouseEventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void NotifyIcon_TORLAVOCloud_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            // Double-clicking the tray icon reopens the window, even if it was minimised.
            Afficher_TORLAVOCloud();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void NotifyIcon_TORLAVOCloud_BalloonTipClicked(object sender, EventArgs e)
        {
            // Clicking a balloon shown by the tray icon also brings the window back.
            Afficher_TORLAVOCloud();
        }




        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Masquer_TORLAVOCloud()
        {
            // Hide only makes the window invisible. The form and its timer stay alive, so the
            // automatic cycle goes on while the program sits in the tray.
            Hide();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Afficher_TORLAVOCloud()
        {
            // A minimised or maximised window is first set back to Normal so that Show displays it
            // at its usual size. Activate then brings it to the front.
            if (WindowState != FormWindowState.Normal) WindowState = FormWindowState.Normal;
            Show();
            Activate();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ContextMenuQuitter_Click(object sender, EventArgs e)
        {
            // Forwards to the method that ends the program.
            ContextMenuQuitter_Click_tr();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ContextMenuQuitter_Click_tr()
        {
            // The timer stops first so that no tick starts a synchronisation while the program ends;
            // the tray icon is hidden so that it does not stay in the notification area.
            Timer_1_seconde_SynchroDossiers.Stop();
            NotifyIcon_TORLAVOCloud.Visible = false;
            // Application.Exit closes the form with CloseReason.ApplicationExitCall, which the
            // FormClosing handler lets through.
            Application.Exit();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ContextMenuOuvrir_Click(object sender, EventArgs e)
        {
            // The tray menu's Ouvrir entry opens the window the same way as a double-click.
            Afficher_TORLAVOCloud();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Frm_TORLAVO_Synchro_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
        {
            // Closing the window leaves the program in the tray; it ends through the tray's Quitter.
            if (e.CloseReason == CloseReason.UserClosing)
            {
                // Only a closing started by the user is cancelled. Other reasons, such as
                // Application.Exit from Quitter or a Windows shutdown, close the form normally.
                e.Cancel = true;
                Masquer_TORLAVOCloud();
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Affichage_Systray()
        {
            // The tooltip copies the window title at the time of the call, so a later change to
            // Text does not reach the icon unless this method runs again.
            NotifyIcon_TORLAVOCloud.Text = Text;
            NotifyIcon_TORLAVOCloud.Visible = true;
        }


        

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Affichage_PnlMsg_Wait_tr_handle()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Affichage_PnlMsg_Wait_tr()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Affichage_PnlMsg_Wait_tr_handle_OFF()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Affichage_PnlMsg_Wait_tr_OFF()
        {
        }

        /// <summary>
        /// Backing field of Pause_compteur: while true, the automatic synchronisation waits.
        /// </summary>
        private bool _Pause_compteur;

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Btn_Comparaison_Facturation_Click(object sender, EventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Btn_EtatDossier_modif_cases_Click(object sender, EventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Btn_Lancer_synchro_dossier_Click(object sender, EventArgs e)
        {
            // A run started with the button passes false, so the synchronisation may show its
            // messages.
            Lancer_Synchronisation_Complete_Tread(false);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Btn_Lancer_synchro_dossier_MouseDown(object sender, MouseEventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Lancer_Synchronisation_Complete_Tread(bool Pas_de_message)
        {
            // Each call creates a new thread, and latache then refers to the newest one. Because
            // IsBackground is true, a run still in progress does not keep the process alive after
            // Application.Exit.
            latache = new Thread(() => Lancer_Synchronisation_Complete_Tread_tr(Pas_de_message)) { IsBackground = true, Name = "Thread_Synchro_Dossiers" };
            latache.Start();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Lancer_Synchronisation_Complete_Tread_tr(bool Pas_de_message)
        {
            // The start button is greyed out for the whole run. The finally block enables it again
            // whether the run succeeds or throws.
            Activer_Desactiver_boutons(false);
            try
            {
                Lancer_Synchronisation_Complete_Tread_tr_tr(Pas_de_message);
            }
            catch (Exception ex)
            {
                // The exception is logged rather than rethrown, because an exception left
                // unhandled on a worker thread would end the process.
                Mdl_Debug.Message_erreur(" -> Erreur: " + ex.Message, ex, 1);
            }
            finally
            {
                Activer_Desactiver_boutons(true);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Activer_Desactiver_boutons(bool Activer)
        {
            // The worker thread cannot touch controls directly. Invoke re-enters this method on
            // the UI thread, where InvokeRequired is false, and blocks the worker until the button
            // state has changed.
            if (InvokeRequired)
                Invoke(new Action(() => Activer_Desactiver_boutons(Activer)));
            else
                Btn_Lancer_synchro_dossier.Enabled = Activer;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Lancer_Synchronisation_Complete_Tread_tr_tr(bool Pas_de_message)
        {
            // The cloud options are fixed: sent, received, updated when present here, state refreshed,
            // no age limit.
            TORLAVO_Synchro.Lancer_Synchronisation_Dossiers_tr_Verif_ALL_dossier(Pas_de_message, true, true, false, true, true, 0);
        }


        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Changer_Affichage_message_Wait(bool valeur_Affichage_message_Wait)
        {
        }





        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool MAJ_Info_Stats()
        {
            return default;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool Verif_heures_autorisees(bool Chk_Syncro_Dossiers_Heures)
        {
            return default;
        }

        /// <summary>
        /// Verif que le PC n'est pas référent ou si une synchronisation interdite est en cours, ou si le PC en fait partie
        /// </summary>
        /// <returns></returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private Type_SynchroReferent Verif_PC_Non_Referent_OU_Synchro_Interdite()
        {
            return default;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void SET_PC_Non_Referent_OU_Synchro_Interdite(string master_id, string master_nom)
        {
        }


        [MethodImpl(MethodImplOptions.NoInlining)]
        private void DTGV_Dossiers_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
        }

        private ContextMenuStrip MenuPrive;

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void DTGV_Dossiers_MouseDown(object sender, MouseEventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Afficher_Menu()
        {
        }


        [MethodImpl(MethodImplOptions.NoInlining)]
        private void MenuPriveEnregistrement_Click(object sender, ToolStripItemClickedEventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Btn_Repertoire_Importer_Click(object sender, EventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Btn_Repertoire_Exporter_Click(object sender, EventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Btn_Synchro_Agenda_Click(object sender, EventArgs e)
        {
        }

        public bool Pause_compteur
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Pause_compteur;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Pause_compteur = value;
                // The caption follows the new state: when paused, it offers to continue; when
                // running, it offers to pause. The menu entry copies the button's caption, so both
                // always read the same. The setter touches controls, so it must run on the UI
                // thread, as both click handlers do.
                Btn_Mettre_en_Pause.Text = value ? Mdl_Traduction.Traduction_Continuer_synchronisation() : Mdl_Traduction.Traduction_Mettre_Pause_synchronisation();
                MettreEnPauseLaSynchronisationToolStripMenuItem.Text = Btn_Mettre_en_Pause.Text;
            }
        }


        [MethodImpl(MethodImplOptions.NoInlining)]
        private void MettreEnPauseLaSynchronisationToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The tray menu and the button toggle the same flag. Pausing holds only the automatic
            // count; it neither stops a run already started nor blocks the start button.
            Pause_compteur = !Pause_compteur;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Btn_Mettre_en_Pause_Click(object sender, EventArgs e)
        {
            Pause_compteur = !Pause_compteur;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Timer_1_seconde_SynchroDossiers_Tick(object sender, EventArgs e)
        {
            // A tick that comes while the previous one runs is skipped; nothing is counted while a
            // synchronisation runs. Paused, each tick pushes the next automatic run one second back.
            if (Timer_1_seconde_en_cours) return;
            // Set here and cleared at the end of the handler. It brackets the whole tick so that
            // the guard above sees a tick that is still in progress.
            Timer_1_seconde_en_cours = true;
            // The count is held while TORLAVO_Synchro reports a run in progress, so the next
            // period is measured from the run's end, not from its start.
            if (!TORLAVO_Synchro.Lancer_Synchronisation_Dossiers_en_cours)
            {
                // Worked example with a period of 600: unpaused, the counter reaches 600 on the
                // 600th tick and a run starts. If a 30-second pause begins at counter 200, the
                // period becomes 630 and the counter stays at 200, so the run starts 430 ticks
                // after the pause ends.
                if (Pause_compteur)
                    timout_bouton_Btn_Lancer_synchro_dossier_base++;
                else if (++timout_bouton_Btn_Lancer_synchro_dossier >= timout_bouton_Btn_Lancer_synchro_dossier_base)
                {
                    // The counter is reset before the thread starts, so the next period counts
                    // from zero whatever the run does.
                    timout_bouton_Btn_Lancer_synchro_dossier = 0;
                    // A property cannot be passed by ref, so the button is first copied into a
                    // local variable.
                    var bouton = Btn_Lancer_synchro_dossier;
                    Timer_Operation_int_Timer_Operation_Synchro_Dossier_Tick(ref bouton);
                }
            }
            Timer_1_seconde_en_cours = false;
        }

        /// <summary>
        /// Guard that keeps a tick from running while the previous one is still inside the handler.
        /// </summary>
        private bool Timer_1_seconde_en_cours;
        private string titre_bouton_Btn_Lancer_synchro_dossier;
        /// <summary>
        /// Number of ticks between two automatic runs. It is set to 600 by LoadConfig and grows by
        /// one for every tick spent paused.
        /// </summary>
        private int timout_bouton_Btn_Lancer_synchro_dossier_base;
        /// <summary>
        /// Ticks counted since the last automatic run started; it is reset to zero each time one
        /// starts.
        /// </summary>
        private int timout_bouton_Btn_Lancer_synchro_dossier;





        private int timout_bouton_Btn_Lancer_Avertissement_PC_Referent_base;
        private int timout_bouton_Btn_Lancer_Avertissement_PC_Referent;

        /// <summary>
        /// Timer des boutons
        /// </summary>
        /// <param name="_sender"></param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Timer_Operation_int_Timer_Operation_Synchro_Dossier_Tick(ref VIBlend.WinForms.Controls.vButton _sender)
        {
            // Runs started by the timer show no message.
            Lancer_Synchronisation_Complete_Tread(true);
        }


        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Timer_Operation_int_Timer_Operation_Avertissement_PC_Referent_Tick()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Btn_PC_Referent_definir_MDP_Admin_Click(object sender, EventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Btn_Envoyer_parametre_online_Click(object sender, EventArgs e)
        {
        }

        internal bool EnvoieParamEn_Cours;

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Btn_Envoyer_parametre_online_Click_tr()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Btn_PC_Referent_definir_Click(object sender, EventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Btn_PC_Referent_supprimer_Click(object sender, EventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Lancer_Avertissement_PC_Referent_Tread()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void DTGV_Dossiers_Export_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
        }

        #region Reached by the wait control (Ctrl_Wait_frm)
        /// <summary>The window the wait control works for: this one.</summary>
        internal Frm_TORLAVO_Synchro Fenetre_Principale => this;

        /// <summary>This window has no HTML test mode: the option stays unchecked and is not shown.</summary>
        internal RadioButton RadioButton_testeur_HTML = new RadioButton();

        /// <summary>The synchronisation thread running, if any.</summary>
        internal Thread latache;

        internal DialogResult DialogResult_Wait_out;
        internal DialogResult DialogResult_Wait_en_cours;
        /// <summary>
        /// Read-only view of DialogResult_Wait_out; whatever assigns that field decides what the
        /// wait control reads here.
        /// </summary>
        internal DialogResult DialogResult_Wait => DialogResult_Wait_out;

        /// <summary>Where the wait control writes the percentage of the transfer.</summary>
        internal Label W_Pourcentage => Lbl_Etat_transferts;

        /// <summary>
        /// Starts a silent run on a new background thread and returns at once. It does not reset
        /// the timer's counter, so the automatic cycle keeps its own count.
        /// </summary>
        internal void TransmissionCamionLancement()
        {
            Lancer_Synchronisation_Complete_Tread(true);
        }

        internal System.Threading.Tasks.Task Executer_Synchro_Cloud()
        {
            // Runs the same worker as the button, but on a thread-pool task instead of a dedicated
            // thread, so the caller can await the end of the run. latache is not updated by this
            // path. Exceptions from the synchronisation are logged inside the worker, so they do
            // not fault the task.
            return System.Threading.Tasks.Task.Run(() => Lancer_Synchronisation_Complete_Tread_tr(true));
        }

        /// <summary>Asks the synchronisation in progress to stop.</summary>
        internal bool ClearWait()
        {
            // Only raises the stop flag and returns true at once. Whether and when the run stops
            // depends on TORLAVO_Synchro reading that flag.
            TORLAVO_Synchro.Formulaire_STOP_Synchro = true;
            return true;
        }

        internal void SetOnglet4(string texte, int valeur)
        {
            // The text is handed to TORLAVO_Synchro rather than written to a label directly.
            TORLAVO_Synchro.Formulaire_Lbl_Etat_transferts_Text(texte);
        }
        #endregion

        /// <summary>
        /// The values are given explicitly, so default(Type_SynchroReferent) is All_computers (0).
        /// </summary>
        private enum Type_SynchroReferent
        {
            All_computers = 0,
            Referent_uniquement = 1,
            No_computers = 2,
            Not_this_computer = 3
        }
        
    }
}
