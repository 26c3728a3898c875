using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace ZalmeRix {
	/// <summary>
	/// Shared state for folder synchronisation; every member is static, so one synchronisation
	/// state exists per process.
	/// </summary>
	internal static class TORLAVO_Synchro
	{
		internal static Frm_TORLAVO_Synchro Formulaire;
		/// <summary>
		/// Starts false; a true value is read as a request to stop the synchronisation in progress.
		/// </summary>
		internal static bool Formulaire_STOP_Synchro = false;
		/// <summary>
		/// Holds the progress text for the transfer label, starting empty until a transfer reports.
		/// </summary>
		internal static string lbl_etat_avancement_transmission_var = "";

		internal static string Compte_Cloud_Utilise = "";

		/// <summary>
		/// Queues fill up between runs; each list starts empty and is shared by every caller.
		/// </summary>
		internal static List<C_Dossier_synchro_upload> Liste_des_missions_a_uploader = new List<C_Dossier_synchro_upload>();

		internal static List<C_Dossier_synchro_download> Liste_des_missions_a_downloader = new List<C_Dossier_synchro_download>();

		internal static string _chemin_fichier_logs_telechargement_Cloud = "";

		/// <summary>
		/// Starts empty; paired with the single log path above.
		/// </summary>
		internal static List<string> _liste_fichier_logs_telechargement_Cloud = new List<string>();

		// Ligne de la grille des dossiers à traiter
		internal class C_Lignes_A_Traiter
		{
			/// <summary>
			/// Folder id kept as a string, matched with the grid cell that shows its row.
			/// </summary>
			public string id;
			public DataGridViewCell cell;
		}

		internal static void Actualiser_DTGV_Gestion_Dossiers(bool _np_selectionner_la_ligne_en_cours)
		{
		}

		public static void Supprimer_du_log_des_elements_a_verfier(string id_origine)
		{
		}


		public static void Bannir_les_DOUBLONS_des_dossiers()
		{
		}

		public static void Envoyer_BDDD_pour_erreur_cloud()
		{
		}

        //Initialiser la liste des dossiers
        public static void Initialiser_Liste_des_dossiers(int _forcer)
        {
        }

        //Partie libellés
        public static void Formulaire_Lbl_Etat_transferts_Text(string _txt)
        {
        }

        //Partie libellés
        public static void Formulaire_Lbl_Etat_Stats_Text(string _txt)
        {
        }

        //Activer le mode chargement
        public static void MettreModeChargement(bool _chargementok)
        {
        }

        //Partie libellés
        public static void Formulaire_Lbl_Information_PC_referent_Text(string _txt)
        {
        }

        //Partie boutons
        public static void Formulaire_Btn_Envoyer_parametre_online_theme(bool desactiver)
        {
        }

        //Partie compteur
        public static void Formulaire_Set_Pause_compteur(bool _Pause_compteur)
        {
        }

        public static void Formulaire_Pic_Etat_Avancement(PictureBox _picturbox, Image _image)
        {
        }

        //Partie tabs
        public static void Formulaire_Afficher_masquer_tabs(bool _visible_initialisation, bool _visible_autres_onglets)
        {
        }
        //Activer/désactiver la vue des onglets
        static void Formulaire_Afficher_masquer_tabs_tr(bool _visible_initialisation, bool _visible_autres_onglets)
        {
        }


        public static void Mise_en_etat_0_tous_les_dossiers_en_attente()
        {
        }

        /// <summary>
        /// The booleans mirror the form's checkboxes, passed in as values so the thread never reads
        /// the controls.
        /// </summary>
        public static void Lancer_Synchronisation_Dossiers_tr_Verif_ALL_dossier(bool Pas_de_message, bool Chk_Syncro_Dossiers_UPL_Checked, bool Chk_Syncro_Dossiers_Down_Checked, bool Chk_Syncro_Dossiers_Down_uniquement_ses_dossiers_Checked, bool Chk_Syncro_Dossiers_MAJ_Dossiers_Present_sur_Poste_Checked, bool Chk_Actualiser_l_etat_de_synchronisation_Checked, int Lbl_dates_recup_dossiers_max_x_jours)
        {
        }

        public static void Lancer_Synchronisation_Dossiers_tr_Get_All_Backup_Dossiers()
        {
        }

        #region Facturations
        /// <summary>
        /// Takes the duplicate invoice list and the processing flag by ref so the caller sees any
        /// change; amounts are doubles, so equal totals may differ in the last digits.
        /// </summary>
        public static void Verification_Facturation_web_local_pour_Download(ref List<string> _tableau_des_factures_dupliquees,int IdDossier_Local, bool ComparerFacturation, ref bool _traitement_dossier_a_realiser, string _numFacture_local, string _numFacture_web, double _CA_TTC_local, double _CA_TTC_web, double _Restant_a_Payer_local, double _Restant_a_Payer_web)
        {
        }

        /// <summary>
        /// Same inputs as the download check, applied to the upload direction.
        /// </summary>
        public static void Verification_Facturation_web_local_pour_Upload(ref List<string> _tableau_des_factures_dupliquees, int IdDossier_Local, bool ComparerFacturation, ref bool _traitement_dossier_a_realiser, string _numFacture_local, string _numFacture_web, double _CA_TTC_local, double _CA_TTC_web, double _Restant_a_Payer_local, double _Restant_a_Payer_web)

        {
        }
        /// <summary>
        /// Returns null when no online folder matches the number searched for.
        /// </summary>
        public static C_Donnes_Dossier_Limit_Cloud Get_Dossiers_web_local_Correspondant(List<C_Donnes_Dossier_Limit_Cloud> _Dossiers_web, string _Num_dossier_a_chercher)
        {
            return null; ;
        }

        /// <summary>
        /// Variant searching on a filtered folder number; also returns null when nothing matches.
        /// </summary>
        public static C_Donnes_Dossier_Limit_Cloud Get_Dossiers_web_local_Correspondant_filtree(List<C_Donnes_Dossier_Limit_Cloud> _Dossiers_web, string _Num_dossier_filtree_a_chercher)
        {
            return null;
        }

        #endregion

        public static void SET_Etat_Synchronisation_terminee()
        {
        }

        static void Lancer_Synchronisation_Dossiers_tr_Upload_dossiers_TR(bool Pas_de_message, int _nb_max_fichier_autorises_envoies)
        {
        }

        /// <summary>
        /// Returns true; the ref list collects the folders that fail to download.
        /// </summary>
        static bool Lancer_Synchronisation_Dossiers_tr_DownLoad_dossier_TR(bool Pas_de_message, ref List<string> _liste_des_dossier_posant_pb_au_telechargement)
        {
            return true;
        }

        public static void Formulaire_DTGV_Dossiers_Export_Rows_Clear()
        {
        }

        public static void Formulaire_DTGV_Dossiers_Rows_Clear()
        {
        }

        public static int Formulaire_DTGV_Dossiers_Rows_Count()
        {
            // Returns zero as the current row count of the folders grid.
            return 0;
        }

        public static void Formulaire_DTGV_Dossiers_Export_Rows_Add(string _id_a_traiter, string _etat, string date_modification, string num_dossier)
        {
        }

        public static void Formulaire_DTGV_Dossiers_Export_Rows_Edit(int _index, string _etat)
        {
        }

        public static void Lancer_Synchronisation_Dossiers_tr_Ajouter_lignes_dans_base_TORLAVO_Cloud_Pour_Stats(bool Pas_de_message)
        {
        }

        /// <summary>
        /// Starts false until the cloud has been set up once in this process.
        /// </summary>
        internal static bool Cloud_Deja_Initialise = false;


        public static void Actualiser_DTGV_Gestion_Dossiers_Thread()
        {
        }

        public static void Actualiser_Formulaire_Text(string _txt_a_mettre_en_plus)
        {
        }


        //Lancer la synchronisation de dossiers avec TorlaVo-Manager Distant

        public static bool Lancer_Synchronisation_Dossiers_en_cours = false;

        /// <summary>
        /// Counters for the transfer summary; all start at zero and are private to this class.
        /// </summary>
        private static int resume_txt_nb_total = 0;
        private static int resume_txt_nb_A_verifier = 0;
        private static int resume_txt_nb_Conflit = 0;
        private static int resume_txt_nb_Echec = 0;
        private static int resume_txt_nb_Quarentaine_poids = 0;
        private static int resume_txt_nb_Quarentaine_banni = 0;
        private static int resume_txt_nb_Quarentaine_caracteres = 0;
        private static int resume_txt_nb_A_traites = 0;
        //Lancer la synchronisation de dossiers avec TorlaVo-Manager Distant
        internal static void Envoyer_Receptionner_dossiers(ref List<C_Lignes_A_Traiter> Liste_lignes_a_Tariter_Id, bool _forcer_envoie, int _nb_traites_vu)
        {
        }

        /// <summary>
        /// Reason for the current transfer, empty until one is set.
        /// </summary>
        private static string raison_transfert = "";

        private static bool Mode_fentalia_non_admin()
        {
            return true;
        }


        /// <summary>
        /// Returns null for any input number.
        /// </summary>
        private static string FiltrageNumDossierRetourLigneTolower(string NumeroBrut)
        {
            return null;
        }

        private static bool Mode_fentalia()
        {
            return true;
        }

        private static bool Mode_belnotix()
        {
            return true;
        }
    }
}
