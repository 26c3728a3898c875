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
        }
        
        //Requis par le Concepteur Windows Form
        private System.ComponentModel.IContainer components;
        
        //REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        //Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        //Ne la modifiez pas en utilisant l'éditeur de code.
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
        }
        
        internal virtual VIBlend.WinForms.Controls.vTabControl VTabControl_Principal { get; set; }
        
        internal virtual VIBlend.WinForms.Controls.vTabPage VTabPage_Dossiers_Up { get; set; }
        
        public virtual DataGridView DTGV_Dossiers { get; set; }
        
        internal virtual VIBlend.WinForms.Controls.vTabPage VTabPage_Introduction { get; set; }
        
        internal virtual Label Lbl_Etat_transferts { get; set; }
        
        internal virtual DataGridViewTextBoxColumn DTGV_Dossiers_id { get; set; }
        
        internal virtual DataGridViewTextBoxColumn DTGV_Dossiers_Etat_Transfert { get; set; }
        
        internal virtual DataGridViewTextBoxColumn DTGV_Dossiers_Date_Modification { get; set; }
        
        internal virtual DataGridViewTextBoxColumn DTGV_Dossiers_Num_Dossier { get; set; }
        
        internal virtual DataGridViewTextBoxColumn DTGV_Dossiers_Details { get; set; }
        
        public virtual Panel PnlMsg_Wait { get; set; }
        
        internal virtual System.Windows.Forms.Timer Timer_1_seconde_SynchroDossiers { get; set; }
        
        internal virtual NotifyIcon NotifyIcon_TORLAVOCloud { get; set; }
        
        internal virtual ContextMenuStrip ContextMenu1 { get; set; }
        
        internal virtual ToolStripMenuItem ContextMenuOuvrir { get; set; }
        
        internal virtual ToolStripMenuItem ContextMenuQuitter { get; set; }
        
        internal virtual VIBlend.WinForms.Controls.vTabPage VTabPage_Dossier_Down { get; set; }
        
        public virtual DataGridView DTGV_Dossiers_Export { get; set; }
        
        internal virtual DataGridViewTextBoxColumn DTGV_Dossiers_Export_Id { get; set; }
        
        internal virtual DataGridViewTextBoxColumn DTGV_Dossiers_Export_EtatTransfert { get; set; }
        
        internal virtual DataGridViewTextBoxColumn DTGV_Dossiers_Export_Date_modif { get; set; }
        
        internal virtual DataGridViewTextBoxColumn DTGV_Dossiers_Export_num_dossiers { get; set; }
        
        internal virtual VIBlend.WinForms.Controls.vButton Btn_Options_Parametres { get; set; }
        
        internal virtual VIBlend.WinForms.Controls.vButton Btn_Lancer_synchro_dossier { get; set; }
        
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
        
        /// <summary>
        /// Cloud version number, in a field of the form.
        /// </summary>
        private int version_cloud;
        /// <summary>
        /// Public, so other classes can check whether loading has finished.
        /// </summary>
        public bool _formLoaded;
        private Torlavo.Control_Vblend.C_Sizer Cs;
        
        public string Titre_Fenetre;
        /// <summary>
        /// Start-up visibility mode, as given by the field name.
        /// </summary>
        private bool _mode_demarrage_visible;
        

        /// <summary>
        /// Wait control, held apart from the PnlMsg_Wait panel.
        /// </summary>
        internal Ctrl_Wait_frm CtrlMsg_Wait_frm;
        /// <summary>
        /// Field beside Affichage_message_Wait. The shown accessors of that property do not use it.
        /// </summary>
        private bool _affichmsg_Wait_frm;
        



        /// <summary>
        /// Backing delegate for the Affichage_PnlMsg_Wait_OFF event. It is null until the first
        /// handler is added, so raising it needs a null check.
        /// </summary>
        private Frm_TORLAVO_Synchro.Affichage_PnlMsg_Wait_OFFEventHandler Affichage_PnlMsg_Wait_OFFEvent;


        public event Affichage_PnlMsg_Wait_OFFEventHandler Affichage_PnlMsg_Wait_OFF
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            add
            {
                // Delegate.Combine appends the handler to the end of the list. Adding the same
                // handler twice makes it run twice per raise.
                this.Affichage_PnlMsg_Wait_OFFEvent = (Affichage_PnlMsg_Wait_OFFEventHandler)Delegate.Combine(this.Affichage_PnlMsg_Wait_OFFEvent, value);
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            remove
            {
                // Delegate.Remove takes out the last matching occurrence. It leaves the list
                // unchanged if the handler is absent, and sets it to null when the last one goes.
                this.Affichage_PnlMsg_Wait_OFFEvent = (Affichage_PnlMsg_Wait_OFFEventHandler)Delegate.Remove(this.Affichage_PnlMsg_Wait_OFFEvent, value);
            }
        }

        /// <summary>
        /// Backing delegate for the Affichage_PnlMsg_Wait event. It stays null while nobody is
        /// subscribed.
        /// </summary>
        private Frm_TORLAVO_Synchro.Affichage_PnlMsg_WaitEventHandler Affichage_PnlMsg_WaitEvent;

        public event Affichage_PnlMsg_WaitEventHandler Affichage_PnlMsg_Wait
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            add
            {
                // Same append rule as the OFF event: handlers run in subscription order, and
                // duplicates run once per copy.
                this.Affichage_PnlMsg_WaitEvent = (Affichage_PnlMsg_WaitEventHandler)Delegate.Combine(this.Affichage_PnlMsg_WaitEvent, value);
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            remove
            {
                // Removes only one copy of the handler, the last one added.
                this.Affichage_PnlMsg_WaitEvent = (Affichage_PnlMsg_WaitEventHandler)Delegate.Remove(this.Affichage_PnlMsg_WaitEvent, value);
            }
        }
        /// <summary>
        /// Read and written by callers that decide whether to show the wait panel.
        /// </summary>
        public bool Affichage_message_Wait
        {

            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // Always true. The setter below discards its value, so
                // Changer_Affichage_message_Wait or any other assignment has no effect on what
                // this returns.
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
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Traduction(Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel _Langue)
        {
        }

        /// <summary>
        /// Flag marking that a referent computer still has to be set.
        /// </summary>
        private bool PC_Referent_a_definir;

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Fn_Verif_PC_Non_Referent_OU_Synchro_Interdite(Type_SynchroReferent _Verif_PC_Non_Referent_OU_Synchro_Interdite)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnLoadFramePrint(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Chargement des paramètres de la configuration
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void LoadConfig()
        {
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
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void NotifyIcon_TORLAVOCloud_BalloonTipClicked(object sender, EventArgs e)
        {
        }




        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Masquer_TORLAVOCloud()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Afficher_TORLAVOCloud()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ContextMenuQuitter_Click(object sender, EventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ContextMenuQuitter_Click_tr()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ContextMenuOuvrir_Click(object sender, EventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Frm_TORLAVO_Synchro_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Affichage_Systray()
        {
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
        /// Backing field named after Pause_compteur. That property's shown accessors neither read
        /// nor write it.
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
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Btn_Lancer_synchro_dossier_MouseDown(object sender, MouseEventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Lancer_Synchronisation_Complete_Tread(bool Pas_de_message)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Lancer_Synchronisation_Complete_Tread_tr(bool Pas_de_message)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Activer_Desactiver_boutons(bool Activer)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Lancer_Synchronisation_Complete_Tread_tr_tr(bool Pas_de_message)
        {
        }


        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Changer_Affichage_message_Wait(bool valeur_Affichage_message_Wait)
        {
        }





        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool MAJ_Info_Stats()
        {
            // default is false whatever the statistics state.
            return default;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool Verif_heures_autorisees(bool Chk_Syncro_Dossiers_Heures)
        {
            // default is false, so the allowed-hours check reports "not allowed" whatever flag is
            // passed in.
            return default;
        }

        /// <summary>
        /// Verif que le PC n'est pas référent ou si une synchronisation interdite est en cours, ou si le PC en fait partie
        /// </summary>
        /// <returns></returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private Type_SynchroReferent Verif_PC_Non_Referent_OU_Synchro_Interdite()
        {
            // default here is 0, i.e. All_computers, so every caller currently sees "all computers
            // allowed" whatever the referent state.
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

        /// <summary>
        /// Context menu for the rows of the DTGV_Dossiers grid.
        /// </summary>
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
                // default is false; the getter does not read _Pause_compteur, and the setter does
                // not write it.
                return default;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }


        [MethodImpl(MethodImplOptions.NoInlining)]
        private void MettreEnPauseLaSynchronisationToolStripMenuItem_Click(object sender, EventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Btn_Mettre_en_Pause_Click(object sender, EventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Timer_1_seconde_SynchroDossiers_Tick(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Flag for the one-second timer tick.
        /// </summary>
        private bool Timer_1_seconde_en_cours;
        /// <summary>
        /// Button caption, held apart from the countdown values.
        /// </summary>
        private string titre_bouton_Btn_Lancer_synchro_dossier;
        /// <summary>
        /// Starting value that the countdown below is reset from.
        /// </summary>
        private int timout_bouton_Btn_Lancer_synchro_dossier_base;
        /// <summary>
        /// Running countdown for Btn_Lancer_synchro_dossier, paired with the base value above.
        /// </summary>
        private int timout_bouton_Btn_Lancer_synchro_dossier;





        /// <summary>
        /// Starting value that the referent warning countdown below is reset from.
        /// </summary>
        private int timout_bouton_Btn_Lancer_Avertissement_PC_Referent_base;
        /// <summary>
        /// Running countdown for the referent warning, paired with the base value above.
        /// </summary>
        private int timout_bouton_Btn_Lancer_Avertissement_PC_Referent;

        /// <summary>
        /// Timer des boutons
        /// </summary>
        /// <param name="_sender"></param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Timer_Operation_int_Timer_Operation_Synchro_Dossier_Tick(ref VIBlend.WinForms.Controls.vButton _sender)
        {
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

        /// <summary>
        /// Flag marking a send of settings online, read from outside the form as it is internal.
        /// </summary>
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

        /// <summary>
        /// Computers allowed to synchronise. The values are explicit, so reordering members does
        /// not change their numbers. 0 is the enum's default value.
        /// </summary>
        private enum Type_SynchroReferent
        {
            /// <summary>
            /// 0, which is also what default(Type_SynchroReferent) produces.
            /// </summary>
            All_computers = 0,
            /// <summary>
            /// 1, named Referent_uniquement.
            /// </summary>
            Referent_uniquement = 1,
            /// <summary>
            /// 2, No_computers.
            /// </summary>
            No_computers = 2,
            /// <summary>
            /// 3, Not_this_computer.
            /// </summary>
            Not_this_computer = 3
        }
        
    }
}
