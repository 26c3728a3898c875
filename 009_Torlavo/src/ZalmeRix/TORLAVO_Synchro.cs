/*
 * Synchronises the dossier folders of this computer with a cloud service through JSON requests
 * over HTTP. The run compares the cloud's list of dossiers with the folders under the clients'
 * base, matching them by normalised number and comparing UTC dates to the second. It fills an
 * upload list and a download list, shows them in the window's two grids, then sends and receives
 * each dossier in turn. The two mission lists, the per-run counters, the stop flag and the running
 * flag are static state shared by these methods. Every change to the window goes through
 * Sur_le_formulaire, so it runs on the window's thread and is skipped when there is no window.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Windows.Forms;
using Newtonsoft.Json.Linq;
using Torlavo.Fonction_Communes;

namespace ZalmeRix {
	internal static class TORLAVO_Synchro
	{
		/// <summary>
		/// Window that receives the progress; while it is null or disposed, every display update is
		/// silently skipped and the synchronisation still runs.
		/// </summary>
		internal static Frm_TORLAVO_Synchro Formulaire;
		/// <summary>
		/// Reset to false at the start of each run and checked before each dossier in both transfer
		/// loops, so setting it stops the run after the dossier in progress.
		/// </summary>
		internal static bool Formulaire_STOP_Synchro = false;
		internal static string lbl_etat_avancement_transmission_var = "";

		internal static string Compte_Cloud_Utilise = "";

		/// <summary>
		/// Address of TORLAVO Cloud's synchronisation (the setting TORLAVO_CLOUD_URL, read by the
		/// window's LoadConfig); empty until configured.
		/// </summary>
		internal static string Adresse_Cloud = "";

		/// <summary>
		/// Rebuilt on each run; DTGV_Dossiers is redrawn from this list, one row per entry in the
		/// same order.
		/// </summary>
		internal static List<C_Dossier_synchro_upload> Liste_des_missions_a_uploader = new List<C_Dossier_synchro_upload>();

		/// <summary>
		/// Row i of DTGV_Dossiers_Export shows entry i of this list, and the download loop updates
		/// rows by that index, so both must be filled in the same order.
		/// </summary>
		internal static List<C_Dossier_synchro_download> Liste_des_missions_a_downloader = new List<C_Dossier_synchro_download>();

		internal static string _chemin_fichier_logs_telechargement_Cloud = "";

		internal static List<string> _liste_fichier_logs_telechargement_Cloud = new List<string>();

		// Ligne de la grille des dossiers à traiter
		internal class C_Lignes_A_Traiter
		{
			public string id;
			public DataGridViewCell cell;
		}

		/// <summary>
		/// Clears the grid and adds one row per upload mission (id, state, date, number, details),
		/// with the UTC date shown in local time as dd/MM/yyyy HH:mm:ss.
		/// </summary>
		internal static void Actualiser_DTGV_Gestion_Dossiers(bool _np_selectionner_la_ligne_en_cours)
		{
			Sur_le_formulaire(() =>
			{
				Formulaire.DTGV_Dossiers.Rows.Clear();
				foreach (C_Dossier_synchro_upload d in Liste_des_missions_a_uploader)
					Formulaire.DTGV_Dossiers.Rows.Add(d.id, d.etat, d.date_modification.ToLocalTime().ToString("dd/MM/yyyy HH:mm:ss"), d.num_dossier, d.details);
			});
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
            Sur_le_formulaire(() => Formulaire.Lbl_Etat_transferts.Text = _txt);
        }

        //Partie libellés
        public static void Formulaire_Lbl_Etat_Stats_Text(string _txt)
        {
            Sur_le_formulaire(() => Formulaire.Lbl_Etat_Stats.Text = _txt);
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

        public static void Lancer_Synchronisation_Dossiers_tr_Verif_ALL_dossier(bool Pas_de_message, bool Chk_Syncro_Dossiers_UPL_Checked, bool Chk_Syncro_Dossiers_Down_Checked, bool Chk_Syncro_Dossiers_Down_uniquement_ses_dossiers_Checked, bool Chk_Syncro_Dossiers_MAJ_Dossiers_Present_sur_Poste_Checked, bool Chk_Actualiser_l_etat_de_synchronisation_Checked, int Lbl_dates_recup_dossiers_max_x_jours)
        {
            // One synchronisation at a time.
            if (Lancer_Synchronisation_Dossiers_en_cours) return;
            // The flag is set before the try so the finally clears it on every exit, including the
            // early returns for a missing address or a failed listing.
            Lancer_Synchronisation_Dossiers_en_cours = true;
            try
            {
                // Only the total, success and failure counters are reset here; the summary at the
                // end reports what this run added to them.
                resume_txt_nb_total = resume_txt_nb_A_traites = resume_txt_nb_Echec = 0;
                Formulaire_STOP_Synchro = false;
                // Kept for the whole run and sent as raison_transfert with every upload.
                raison_transfert = Mdl_Traduction.Traduction_Synchronisation();
                // With no cloud address the run ends before any request; the mission lists and
                // grids keep what the previous run left.
                if (string.IsNullOrEmpty(Adresse_Cloud))
                {
                    Formulaire_Lbl_Etat_transferts_Text(Mdl_Traduction.Traduction_Configuration_TORLAVO_Cloud_Requise());
                    return;
                }
                List<C_Donnes_Dossier_Limit_Cloud> dossiers_web;
                try
                {
                    // The answer must be a JSON array; a missing num_dossier falls back to
                    // id_dossier, and a missing date becomes DateTime.MinValue through Lire_date.
                    // A non-array answer fails the cast and is caught below.
                    dossiers_web = ((JArray)Appel_Cloud("GET", "dossiers", null)).Select(j => new C_Donnes_Dossier_Limit_Cloud { id_dossier = (string)j["id_dossier"], num_dossier = (string)j["num_dossier"] ?? (string)j["id_dossier"], date_modification = Lire_date((string)j["date_modification"]), etat = (string)j["etat"] }).ToList();
                }
                catch (Exception ex)
                {
                    // Any failure of the listing, whether network, format or cast, ends the run
                    // with the message shown, before the mission lists are touched.
                    Mdl_Debug.Message_erreur(" -> Erreur: " + ex.Message, ex, 1);
                    Formulaire_Lbl_Etat_transferts_Text(Mdl_Traduction.Traduction_Erreur_recuperation_donnees() + " : " + ex.Message);
                    return;
                }

                // A dossier of this computer is sent when the cloud lacks it or holds an older copy; a
                // dossier of the cloud is brought when this computer lacks it (changed within the last
                // days given, if any) or, when asked, holds an older copy.
                Liste_des_missions_a_uploader.Clear();
                Liste_des_missions_a_downloader.Clear();
                // Read once and used by both passes, so both compare against the same view of the
                // disk.
                var dossiers_locaux = Dossiers_locaux();
                foreach (C_Dossier_synchro_upload local in dossiers_locaux)
                {
                    // Matching ignores case, line breaks and outer spaces: a local "AB12" matches
                    // a cloud "ab12\r\n".
                    C_Donnes_Dossier_Limit_Cloud web = Get_Dossiers_web_local_Correspondant(dossiers_web, local.num_dossier);
                    // Equal dates mean no upload, which holds after a round trip because both
                    // sides are kept to whole seconds; with upload off, nothing is queued here.
                    if (Chk_Syncro_Dossiers_UPL_Checked && (web == null || local.date_modification > web.date_modification))
                    {
                        local.etat = "En attente";
                        Liste_des_missions_a_uploader.Add(local);
                    }
                }
                foreach (C_Donnes_Dossier_Limit_Cloud web in dossiers_web)
                {
                    // When several local folders normalise to the same number, the first one found
                    // is compared.
                    C_Dossier_synchro_upload local = dossiers_locaux.FirstOrDefault(d => FiltrageNumDossierRetourLigneTolower(d.num_dossier) == FiltrageNumDossierRetourLigneTolower(web.num_dossier));
                    // With a limit of 30 days, a cloud dossier missing locally and last changed 40
                    // days ago is skipped, while one changed 10 days ago is received. A limit of 0
                    // or less receives all missing ones. An existing local copy is replaced only
                    // when that option is on and the cloud date is strictly newer.
                    bool recevoir = local == null
                        ? Lbl_dates_recup_dossiers_max_x_jours <= 0 || web.date_modification >= DateTime.UtcNow.AddDays(-Lbl_dates_recup_dossiers_max_x_jours)
                        : Chk_Syncro_Dossiers_MAJ_Dossiers_Present_sur_Poste_Checked && web.date_modification > local.date_modification;
                    if (Chk_Syncro_Dossiers_Down_Checked && recevoir)
                        Liste_des_missions_a_downloader.Add(new C_Dossier_synchro_download { id_web = web.id_dossier, num_dossier = web.num_dossier, date_modification = web.date_modification, etat = "En attente" });
                }

                Actualiser_DTGV_Gestion_Dossiers(false);
                // Rebuilt here in the order of Liste_des_missions_a_downloader so that row indexes
                // match list indexes during the download.
                Formulaire_DTGV_Dossiers_Export_Rows_Clear();
                foreach (C_Dossier_synchro_download d in Liste_des_missions_a_downloader)
                    Formulaire_DTGV_Dossiers_Export_Rows_Add(d.id_web, d.etat, d.date_modification.ToLocalTime().ToString("dd/MM/yyyy HH:mm:ss"), d.num_dossier);

                // int.MaxValue puts no cap on the number of dossiers sent in this run.
                Lancer_Synchronisation_Dossiers_tr_Upload_dossiers_TR(Pas_de_message, int.MaxValue);
                var dossiers_en_echec = new List<string>();
                // Downloads run after all uploads; the numbers of dossiers that failed to come are
                // collected in dossiers_en_echec.
                Lancer_Synchronisation_Dossiers_tr_DownLoad_dossier_TR(Pas_de_message, ref dossiers_en_echec);
                if (Chk_Actualiser_l_etat_de_synchronisation_Checked) Actualiser_DTGV_Gestion_Dossiers(false);
                // Shows the completion time and the counters, and is reached even when the stop
                // flag cut the transfers short.
                SET_Etat_Synchronisation_terminee();
            }
            finally
            {
                // Cleared even when a transfer throws, so a later call can start again.
                Lancer_Synchronisation_Dossiers_en_cours = false;
            }
        }

        public static void Lancer_Synchronisation_Dossiers_tr_Get_All_Backup_Dossiers()
        {
        }

        #region Facturations
        public static void Verification_Facturation_web_local_pour_Download(ref List<string> _tableau_des_factures_dupliquees,int IdDossier_Local, bool ComparerFacturation, ref bool _traitement_dossier_a_realiser, string _numFacture_local, string _numFacture_web, double _CA_TTC_local, double _CA_TTC_web, double _Restant_a_Payer_local, double _Restant_a_Payer_web)
        {
        }

        public static void Verification_Facturation_web_local_pour_Upload(ref List<string> _tableau_des_factures_dupliquees, int IdDossier_Local, bool ComparerFacturation, ref bool _traitement_dossier_a_realiser, string _numFacture_local, string _numFacture_web, double _CA_TTC_local, double _CA_TTC_web, double _Restant_a_Payer_local, double _Restant_a_Payer_web)

        {
        }
        public static C_Donnes_Dossier_Limit_Cloud Get_Dossiers_web_local_Correspondant(List<C_Donnes_Dossier_Limit_Cloud> _Dossiers_web, string _Num_dossier_a_chercher)
        {
            // Normalises the searched number once, then compares it with each normalised cloud
            // number.
            return Get_Dossiers_web_local_Correspondant_filtree(_Dossiers_web, FiltrageNumDossierRetourLigneTolower(_Num_dossier_a_chercher));
        }

        public static C_Donnes_Dossier_Limit_Cloud Get_Dossiers_web_local_Correspondant_filtree(List<C_Donnes_Dossier_Limit_Cloud> _Dossiers_web, string _Num_dossier_filtree_a_chercher)
        {
            // Returns the first match, or null when no cloud dossier carries that number.
            return _Dossiers_web.FirstOrDefault(d => FiltrageNumDossierRetourLigneTolower(d.num_dossier) == _Num_dossier_filtree_a_chercher);
        }

        #endregion

        public static void SET_Etat_Synchronisation_terminee()
        {
            // The completion time is written in local time, unlike the UTC dates exchanged with
            // the cloud.
            Formulaire_Lbl_Etat_transferts_Text(Mdl_Traduction.Traduction_Synchronisation() + " : " + DateTime.Now.ToString("dd/MM/yyyy HH:mm:ss"));
            // Counters are passed in the order the translated summary expects; those not reset by
            // the run keep their earlier values.
            Formulaire_Lbl_Etat_Stats_Text(Mdl_Traduction.Traduction_Detail_Synchro(resume_txt_nb_total, resume_txt_nb_A_traites, resume_txt_nb_A_verifier, resume_txt_nb_Quarentaine_poids, resume_txt_nb_Quarentaine_banni, resume_txt_nb_Quarentaine_caracteres, resume_txt_nb_Echec, resume_txt_nb_Conflit));
        }

        /// <summary>
        /// Sends each queued dossier as one PUT to dossiers/{id}, carrying every file under its
        /// folder with relative name, UTC date and Base64 content. Each dossier ends as Envoyé or
        /// Echec with the error in details, and the loop goes on after a failure.
        /// </summary>
        static void Lancer_Synchronisation_Dossiers_tr_Upload_dossiers_TR(bool Pas_de_message, int _nb_max_fichier_autorises_envoies)
        {
            int envoyes = 0;
            foreach (C_Dossier_synchro_upload d in Liste_des_missions_a_uploader)
            {
                // The check runs before each dossier, so a dossier already being sent always
                // completes.
                if (Formulaire_STOP_Synchro || envoyes >= _nb_max_fichier_autorises_envoies) break;
                resume_txt_nb_total++;
                try
                {
                    // Cutting chemin.Length + 1 characters drops the folder and its separator:
                    // with chemin C:\base\D1, the file C:\base\D1\sub\a.txt becomes "sub/a.txt".
                    // Every file is read whole into memory before the request.
                    var fichiers = new JArray(Directory.GetFiles(d.chemin, "*", SearchOption.AllDirectories).Select(f => new JObject(
                        new JProperty("nom", f.Substring(d.chemin.Length + 1).Replace('\\', '/')),
                        new JProperty("date", Ecrire_date(File.GetLastWriteTimeUtc(f))),
                        new JProperty("contenu", Convert.ToBase64String(File.ReadAllBytes(f))))));
                    // The id is escaped so a folder name with spaces or slashes stays a single
                    // path segment.
                    Appel_Cloud("PUT", "dossiers/" + Uri.EscapeDataString(d.id), new JObject(new JProperty("num_dossier", d.num_dossier), new JProperty("date_modification", Ecrire_date(d.date_modification)), new JProperty("raison_transfert", raison_transfert), new JProperty("fichiers", fichiers)));
                    d.etat = "Envoyé";
                    resume_txt_nb_A_traites++;
                }
                catch (Exception ex)
                {
                    Mdl_Debug.Message_erreur(" -> Erreur: " + ex.Message, ex, 1);
                    d.etat = "Echec";
                    d.details = ex.Message;
                    resume_txt_nb_Echec++;
                }
                // Counted after success and failure alike, so the cap limits attempts rather than
                // successes.
                envoyes++;
                // The grid is rebuilt after each dossier so its new state shows while the rest are
                // sent.
                Actualiser_DTGV_Gestion_Dossiers(true);
            }
        }

        /// <summary>
        /// True when every dossier came; the ref list collects those that failed to download.
        /// </summary>
        static bool Lancer_Synchronisation_Dossiers_tr_DownLoad_dossier_TR(bool Pas_de_message, ref List<string> _liste_des_dossier_posant_pb_au_telechargement)
        {
            // An index loop is used because i is also the row of the export grid that shows this
            // dossier.
            for (int i = 0; i < Liste_des_missions_a_downloader.Count && !Formulaire_STOP_Synchro; i++)
            {
                C_Dossier_synchro_download d = Liste_des_missions_a_downloader[i];
                resume_txt_nb_total++;
                try
                {
                    // The files keep the dates they had in the cloud, so the dossier is not sent back.
                    string dossier = Path.Combine(Mdp_Environnement_Logiciel.Ref_Variables_programme.Repertoire_base_Clients, d.num_dossier);
                    // Files are written into the folder named after the dossier number under the
                    // clients' base, which creates the dossier locally if it is missing.
                    foreach (JToken f in (JArray)Appel_Cloud("GET", "dossiers/" + Uri.EscapeDataString(d.id_web) + "/fichiers", null))
                    {
                        // The name is resolved to a full path and must stay under the dossier
                        // folder; a name such as "../x" lands outside and throws, so the dossier
                        // is marked Echec, and files written before it remain.
                        string chemin = Path.GetFullPath(Path.Combine(dossier, (string)f["nom"]));
                        if (!chemin.StartsWith(Path.GetFullPath(dossier) + Path.DirectorySeparatorChar)) throw new InvalidDataException("Fichier hors du dossier : " + (string)f["nom"]);
                        Directory.CreateDirectory(Path.GetDirectoryName(chemin));
                        File.WriteAllBytes(chemin, Convert.FromBase64String((string)f["contenu"]));
                        // Set after the write, since writing the file gives it the current time.
                        File.SetLastWriteTimeUtc(chemin, Lire_date((string)f["date"]));
                    }
                    d.etat = "Reçu";
                    resume_txt_nb_A_traites++;
                }
                catch (Exception ex)
                {
                    Mdl_Debug.Message_erreur(" -> Erreur: " + ex.Message, ex, 1);
                    d.etat = "Echec";
                    _liste_des_dossier_posant_pb_au_telechargement.Add(d.num_dossier);
                    resume_txt_nb_Echec++;
                }
                // Row i of the export grid shows this dossier's new state, Reçu or Echec.
                Formulaire_DTGV_Dossiers_Export_Rows_Edit(i, d.etat);
            }
            // The result depends on the whole list passed in, so entries that were already in it
            // also make it false.
            return _liste_des_dossier_posant_pb_au_telechargement.Count == 0;
        }

        public static void Formulaire_DTGV_Dossiers_Export_Rows_Clear()
        {
            Sur_le_formulaire(() => Formulaire.DTGV_Dossiers_Export.Rows.Clear());
        }

        public static void Formulaire_DTGV_Dossiers_Rows_Clear()
        {
        }

        public static int Formulaire_DTGV_Dossiers_Rows_Count()
        {
            return 0;
        }

        public static void Formulaire_DTGV_Dossiers_Export_Rows_Add(string _id_a_traiter, string _etat, string date_modification, string num_dossier)
        {
            Sur_le_formulaire(() => Formulaire.DTGV_Dossiers_Export.Rows.Add(_id_a_traiter, _etat, date_modification, num_dossier));
        }

        public static void Formulaire_DTGV_Dossiers_Export_Rows_Edit(int _index, string _etat)
        {
            // Column 1 is the state, matching the order used by
            // Formulaire_DTGV_Dossiers_Export_Rows_Add.
            Sur_le_formulaire(() => Formulaire.DTGV_Dossiers_Export.Rows[_index].Cells[1].Value = _etat);
        }

        public static void Lancer_Synchronisation_Dossiers_tr_Ajouter_lignes_dans_base_TORLAVO_Cloud_Pour_Stats(bool Pas_de_message)
        {
        }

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
        /// Per-run counters shown by SET_Etat_Synchronisation_terminee: total counts each dossier
        /// attempted in either direction, A_traites the successes, Echec the failures. For example,
        /// three uploads with one failure and two good downloads give 5, 4 and 1.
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

        private static string raison_transfert = "";

        private static bool Mode_fentalia_non_admin()
        {
            return true;
        }


        /// <summary>
        /// The number as dossiers are matched by: without line breaks nor outer spaces, in lower case.
        /// </summary>
        private static string FiltrageNumDossierRetourLigneTolower(string NumeroBrut)
        {
            // A null number gives an empty string, so dossiers without a number all match one
            // another.
            return (NumeroBrut ?? "").Replace("\r", "").Replace("\n", "").Trim().ToLowerInvariant();
        }

        private static bool Mode_fentalia()
        {
            return true;
        }

        private static bool Mode_belnotix()
        {
            return true;
        }

        /// <summary>Runs on the window's thread what changes the window (nothing without a window).</summary>
        private static void Sur_le_formulaire(Action action)
        {
            // Invoke waits until the action has run on the window's thread, so a caller on another
            // thread sees the change done before going on.
            if (Formulaire == null || Formulaire.IsDisposed) return;
            if (Formulaire.InvokeRequired) Formulaire.Invoke(action);
            else action();
        }

        /// <summary>
        /// The dossiers of this computer: each folder of the clients' base, dated by its newest file
        /// (UTC, to the second).
        /// </summary>
        private static List<C_Dossier_synchro_upload> Dossiers_locaux()
        {
            string base_clients = Mdp_Environnement_Logiciel.Ref_Variables_programme.Repertoire_base_Clients;
            // A missing base gives no local dossiers, so every cloud dossier counts as absent from
            // this computer.
            if (string.IsNullOrEmpty(base_clients) || !Directory.Exists(base_clients)) return new List<C_Dossier_synchro_upload>();
            return Directory.GetDirectories(base_clients).Select(chemin => new C_Dossier_synchro_upload
            {
                id = Path.GetFileName(chemin),
                num_dossier = Path.GetFileName(chemin),
                chemin = chemin,
                date_modification = Directory.GetFiles(chemin, "*", SearchOption.AllDirectories).Select(f => Tronquer(File.GetLastWriteTimeUtc(f))).DefaultIfEmpty(DateTime.MinValue).Max()
            }).ToList();
        }

        /// <summary>Sends a request to TORLAVO Cloud (JSON either way) and returns its JSON answer.</summary>
        private static JToken Appel_Cloud(string methode, string chemin, JObject corps)
        {
            using (var client = new WebClient { Encoding = Encoding.UTF8 })
            {
                client.Headers[HttpRequestHeader.ContentType] = "application/json";
                // A trailing slash on the address is dropped, so an address ending in "/" still
                // gives a single slash before "dossiers".
                string adresse = Adresse_Cloud.TrimEnd('/') + "/" + chemin;
                // With no body the request is a GET whatever methode says; a body is sent with
                // methode. An error status from the server throws a WebException to the caller.
                string reponse = corps == null ? client.DownloadString(adresse) : client.UploadString(adresse, methode, corps.ToString());
                // Dates stay text, read by Lire_date.
                using (var lecteur = new Newtonsoft.Json.JsonTextReader(new StringReader(reponse)) { DateParseHandling = Newtonsoft.Json.DateParseHandling.None })
                    return JToken.ReadFrom(lecteur);
            }
        }

        private static DateTime Tronquer(DateTime date)
        {
            // Drops the fraction of a second, so 12:00:05.7 becomes 12:00:05, and marks the result
            // UTC without converting, so callers must pass UTC times.
            return new DateTime(date.Ticks - date.Ticks % TimeSpan.TicksPerSecond, DateTimeKind.Utc);
        }

        private static string Ecrire_date(DateTime date)
        {
            // Gives the same whole-second text that Lire_date reads back, with T and Z written as
            // they stand.
            return Tronquer(date).ToString("yyyy-MM-ddTHH:mm:ssZ", CultureInfo.InvariantCulture);
        }

        private static DateTime Lire_date(string date)
        {
            // Null or empty text gives DateTime.MinValue, which sorts before every real date; any
            // other text not in exactly this format throws a FormatException, which the calling
            // try turns into a failed run or a failed dossier.
            return string.IsNullOrEmpty(date) ? DateTime.MinValue : DateTime.ParseExact(date, "yyyy-MM-ddTHH:mm:ssZ", CultureInfo.InvariantCulture, DateTimeStyles.AdjustToUniversal);
        }
    }
}
