using Torlavo.Fonction_Liees_Appli;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Management;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace Torlavo.Fonction_Communes
{
    /// <summary>
    /// Holds program-wide state in mutable public fields and properties: settings-file paths,
    /// launch arguments, the current client folder, activation and machine data, and monitored
    /// procedure timings. Nothing here is synchronized, so writes from several threads need outside
    /// coordination.
    /// </summary>
    public class C_Variables_programme
    {
        // ---> Fonctions Publiques <---
        #region Mots
        public string Mot_Module_Perso()
        {
            // Every Mot_ and Logo_ method returns the full path of a text file beside the
            // executable, which holds the real folder or words to use, not the folder itself. The
            // path is rebuilt on each call from Application.StartupPath, which never ends with a
            // backslash, hence the explicit separator.
            return (Application.StartupPath+@"\" + "dossier_modeles_client_txt.txt");
        }

        /// <summary>
        /// Configuration file for the shared template folder used by updates; it sits beside the
        /// executable like the other settings files.
        /// </summary>
        public string Mot_Modeles_update()
        {
            // 1 : Permet de récupérer les mots relatifs au chemin des modèles communs Torlavo (update du logiciel)
            return (Application.StartupPath+@"\" + "dossier_modeles_Torlavo_update_txt.txt");
        }

        public string Mot_Messages_Internet()
        {
            // 1 : Permet de récupérer les mots relatifs au répertoire des messages internet
            return (Application.StartupPath+@"\" + "dossier_messages_txt.txt");
        }

        public string Mot_Messages_SMS()
        {
            //1 : Permet de récupérer les mots relatifs au répertoire des messages SMS
            return (Application.StartupPath+@"\" + "dossier_Messages_SMS_txt.txt");
        }

        public string Mot_Modele_Piece()
        {
            //1 : Permet de récupérer les mots relatifs aux conservations des pages de garde des rapport types (fiche technique)
            return (Application.StartupPath+@"\" + "dossier_modele_Piece_txt.txt");
        }

        /// <summary>
        /// Lists the diagnostics that are available to the program; the file is read from the
        /// executable folder.
        /// </summary>
        public string Modeles_disponibles()
        {
            //1 : Permet de connaitre les diag qui sont disponibles (enlève les pages vides de garde pour ne laisser que les mots présents dans la source)
            return (Application.StartupPath+@"\" + "Repertoire_Modeles_disponibles.txt");
        }

        public string Logo_Entreprise()
        {
            //1 : Permet de connaitre le répertoire du logo de l'entreprise ordinaire
            return Application.StartupPath+@"\" + "logo_entreprise_txt.txt";
        }

        public string Logo_Entreprise_plan()
        {
            //1 : Permet de connaitre le répertoire du logo du plan portrait de l'entreprise
            return Application.StartupPath+@"\" + "logo_entreprise_plan_txt.txt";
        }

        public string Logo_Entreprise_pied_de_page()
        {
            // 1 : Permet de connaitre le répertoire du logo de pied de page de l'entreprise
            return Application.StartupPath+@"\" + "logo_entreprise_pied_de_page_txt.txt";
        }

        public string Relance_Lettre_SousRepertoire()
        {
            // 1 : Permet de récupérer les mots relatifs aux répertoires des lettres après piéce jointe par diagnostiqueur
            return Application.StartupPath+@"\" + "Relance_Lettre_SousRepertoire.txt";
        }

        public string Mot_Modele_Parametres_supplementaires()
        {
            // 1 : Permet de récupérer les mots relatifs aux paramétres supplémentaires diagnostiqueurs
            return Application.StartupPath+@"\" + "Modele_Parametres_supplementaires.txt";
        }

        public string Mot_Operateurs()
        {
            // 1 : Permet de récupérer les mots relatifs aux répertoires des modèles de PJ diagnostiqueurs signatures
            return Application.StartupPath+@"\" + "dossier_modeles_Operateurs_txt.txt";
        }

        public string Mot_Operateurs_Attestations_PDF()
        {
            // 1 : Permet de récupérer les mots relatifs aux répertoires des attestations PDF des diagnostiqueurs
            return Application.StartupPath+@"\" + "dossier_modeles_Operateurs_Attestations_PDF_txt.txt";
        }

        public string Mot_Repertoire_des_modeles_sources()
        {
            // Configuration file that names the source templates folder.
            return Application.StartupPath+@"\" + "dossier_modeles_sources_txt.txt";
        }

        public string Mot_Repertoire_des_modeles()
        {
            // Configuration file that names the main templates folder.
            return Application.StartupPath+@"\" + "dossier_modeles_Torlavo_txt.txt";
        }

        public string Mot_Intercalaires_des_modeles()
        {
            // Configuration file that names the interleaf page templates folder.
            return Application.StartupPath+@"\" + "dossier_intercalaires_Torlavo_txt.txt";
        }

        public string Mot_Repertoire_des_modeles_Annexes()
        {
            // Configuration file that names the annex templates folder.
            return Application.StartupPath+@"\" + "dossier_modeles_annexes_txt.txt";
        }

        public string Mot_Repertoire_des_modeles_Annexe_Attestations_PDF()
        {
            //1 : Permet de connaitre le répertoire des attestations PDF pour les exports en annexe
            return Application.StartupPath+@"\" + "dossier_modeles_annexes_Attestations_PDF_txt.txt";
        }
        #endregion


        // ---> Variables Publiques <---
        #region Variables publiques
        public string ClefCryptage;
        /// <summary>
        /// Plain public fields with no accessor; they start as false, null or default until set
        /// elsewhere.
        /// </summary>
        public Boolean XML_sans_chiffres_dans_lignes;
        public string Nom_du_poste_actuel_Windows;
        public C_Connexion_Type_Connexions Mode_Connexion_BDD;
        public Boolean NP_Lancer_TORLAVO_Diag;
        public Boolean PrendrePhotoParWebCam;
        public Boolean Force_Recup_Facture_Assistance;
        public string Repertoire_des_modeles_Certificat;
        /// <summary>
        /// Read only as a null check in Dossier_Client_Sous_Repertoire_photo; a non-null value
        /// silences the clipboard message but does not redirect the photo path.
        /// </summary>
        public string Dossier_Client_Sous_Repertoire_photo_BYPASS; // Pour désigner un répertoire extérieur pour la photo en prévision.
        #endregion


        // ---> Variables Privées crées <---
        #region code basé sur des TXT
        private string _Repertoire_Ghostscript;         // converti en PDF version 1.4 après lancement du PDF Fusion
        private string _Repertoire_java_pdfsign;        // besoin de java pour signatures
        private string _Repertoire_Post_HTTPS;          // Spécifique aux procédés POST - Permet de connaitre le répertoire du serveur
        private string _Repertoire_Post_HTTPS_Uploads;  // Spécifique aux procédés POST - Permet de connaitre le répertoire du serveur
        private string _Repertoire_Post_HTTPS_Temporaires;  // Spécifique aux procédés POST - Permet de connaitre le répertoire du serveur
        private string _Repertoire_Logiciel_Executable;  // pour la mise à jour en auto
        private string _Repertoire_pdfsam;              // séparation des pages PDF (fiches annexes calcul thermique)
        private string _Repertoire_7zip_avc_exe;            // récupérer les fichiers du serveur miroir OVH avc 7zip
        private string _Repertoire_Programme_Diag;      // permet de lancer les différents programmes de diagnostic
        private string _Repertoire_base_Clients;        // répertoire base de données des clients
        private string _Repertoire_base_Clients_pour_transfert;  // répertoire base de données des rapports en cours de création.

        /// <summary>
        /// The Dossier_Client_ fields describe the client folder being handled; they keep their
        /// last values until overwritten, so they must all be reset together when the folder
        /// changes.
        /// </summary>
        private Boolean _Dossier_Client_Mode_temporaire; // est-ce que des fichiers du dossier sont temporaires - ils devront être supprimés ?
        private string _Dossier_Client_Repertoire_racine; // dossier racine du dossier client
        private string _Dossier_Client_Sous_Repertoire; // dossier principal
        private string _Dossier_Client_Photos_Ajout; // dossier photos
        private string _Dossier_Client_Nom_du_Fichier_sans_extension; // fichier dossier type ID
        /// <summary>
        /// Starts at 0 until a client is loaded, so 0 cannot be told apart from "not set".
        /// </summary>
        private int _Dossier_Client_Id; // ID du client dans le fichier ID
        private string _Dossier_Client_Titre_du_Dossier; // Titre du dossier dans le fichier ID
        private string _Dossier_Client_Annexe_format_xml; //savoir quand exporter les annexes en XML
        /// <summary>
        /// Held as object with no public accessor in this class.
        /// </summary>
        private object _Couleur_word;                // couleur dans le corps de texte lor des transferts BDD vers le logiciel bureautique word

        private string _Type_logiciel; // savoir si le logiciel demande les fonctionalités DIAG ou CTP ou DIAG3CL ...
        private Boolean _Logiciel_Mode_Impression_Serveur_OVH;  // A ACTIVER AVEC LE FOURNISSEUR TIERCE SI BUG DE L'IMPRIMANTE ET DU TELECHARGEMENT
        private string _Demande_activation_txt;
        private string _Demande_activation_complete;
        private string _Demande_activation_token;
        private string _Demande_ID_CarteMere_txt;
        private string _Demande_ID_RegEdit_txt;
        private string _Demande_Version_Windows_txt;
        private string _Demande_Version_Windows_CPU_txt;
        /// <summary>
        /// Numeric copy of the CPU text; the two are set separately and are not kept in sync here.
        /// </summary>
        private double _Demande_Version_Windows_CPU_dbl;
        private string _Demande_Version_IS_Admin_txt;
        private string _Demande_Version_Windows_RAM_txt; // en txt
        /// <summary>
        /// Despite the dbl suffix, this is an int, so any fractional RAM value is truncated when
        /// stored.
        /// </summary>
        private int _Demande_Version_Windows_RAM_dbl; // en number
        #endregion


        #region Propriétés basées sur des TXT
        public string Repertoire_Ghostscript
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Repertoire_Ghostscript;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Repertoire_Ghostscript = value;
            }
        }

        public string Repertoire_java_pdfsign
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Repertoire_java_pdfsign;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Repertoire_java_pdfsign = value;
            }
        }

        public string Repertoire_Post_HTTPS
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Repertoire_Post_HTTPS;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Repertoire_Post_HTTPS = value;
            }
        }

        public string Repertoire_Post_HTTPS_Uploads
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Repertoire_Post_HTTPS_Uploads;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Repertoire_Post_HTTPS_Uploads = value;
            }
        }

        public string Repertoire_Post_HTTPS_Temporaires
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Repertoire_Post_HTTPS_Temporaires;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Repertoire_Post_HTTPS_Temporaires = value;
            }
        }

        public string Repertoire_Logiciel_Executable
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Repertoire_Logiciel_Executable;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Repertoire_Logiciel_Executable = value;
            }
        }

        public string Repertoire_pdfsam
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Repertoire_pdfsam;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Repertoire_pdfsam = value;
            }
        }

        public string Repertoire_7zip_avc_exe
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Repertoire_7zip_avc_exe;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Repertoire_7zip_avc_exe = value;
            }
        }

        public string Repertoire_Programme_Diag
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Repertoire_Programme_Diag;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Repertoire_Programme_Diag = value;
            }
        }

        public string Repertoire_base_Clients
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Repertoire_base_Clients;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Repertoire_base_Clients = value;
            }
        }

        public string Repertoire_base_Clients_pour_transfert
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Repertoire_base_Clients_pour_transfert;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Repertoire_base_Clients_pour_transfert = value;
            }
        }

        public Boolean Dossier_Client_Mode_temporaire
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Dossier_Client_Mode_temporaire;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Dossier_Client_Mode_temporaire = value;
            }
        }

        public string Dossier_Client_Repertoire_racine
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Dossier_Client_Repertoire_racine;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Dossier_Client_Repertoire_racine = value;
            }
        }

        public string Dossier_Client_Sous_Repertoire
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Dossier_Client_Sous_Repertoire;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Dossier_Client_Sous_Repertoire = value;
            }
        }

        public string Dossier_Client_Photos_Ajout
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Dossier_Client_Photos_Ajout;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Dossier_Client_Photos_Ajout = value;
            }
        }

        public string Dossier_Client_Nom_du_Fichier_sans_extension
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Dossier_Client_Nom_du_Fichier_sans_extension;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Dossier_Client_Nom_du_Fichier_sans_extension = value;
            }
        }

        public int Dossier_Client_Id
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Dossier_Client_Id;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Dossier_Client_Id = value;
            }
        }

        public string Dossier_Client_Titre_du_Dossier
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Dossier_Client_Titre_du_Dossier;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Dossier_Client_Titre_du_Dossier = value;
            }
        }

        public string Dossier_Client_Annexe_format_xml
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Dossier_Client_Annexe_format_xml;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Dossier_Client_Annexe_format_xml = value;
            }
        }

        public string Type_logiciel
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Type_logiciel;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Type_logiciel = value;
            }
        }

        public Boolean Logiciel_Mode_Impression_Serveur_OVH
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Logiciel_Mode_Impression_Serveur_OVH;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Logiciel_Mode_Impression_Serveur_OVH = value;
            }
        }

        public string Demande_activation_txt
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Demande_activation_txt;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Demande_activation_txt = value;
            }
        }

        public string Demande_activation_complete
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Demande_activation_complete;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Demande_activation_complete = value;
            }
        }

        public string Demande_activation_token
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Demande_activation_token;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Demande_activation_token = value;
            }
        }

        public string Demande_ID_CarteMere_txt
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Demande_ID_CarteMere_txt;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Demande_ID_CarteMere_txt = value;
            }
        }

        public string Demande_ID_RegEdit_txt
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Demande_ID_RegEdit_txt;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Demande_ID_RegEdit_txt = value;
            }
        }

        public string Demande_Version_Windows_txt
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Demande_Version_Windows_txt;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Demande_Version_Windows_txt = value;
            }
        }

        public string Demande_Version_Windows_CPU_txt
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Demande_Version_Windows_CPU_txt;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Demande_Version_Windows_CPU_txt = value;
            }
        }

        public double Demande_Version_Windows_CPU_dbl
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Demande_Version_Windows_CPU_dbl;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Demande_Version_Windows_CPU_dbl = value;
            }
        }

        public string Demande_Version_IS_Admin_txt
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Demande_Version_IS_Admin_txt;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Demande_Version_IS_Admin_txt = value;
            }
        }

        public string Demande_Version_Windows_RAM_txt
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Demande_Version_Windows_RAM_txt;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Demande_Version_Windows_RAM_txt = value;
            }
        }

        public int Demande_Version_Windows_RAM_dbl
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Demande_Version_Windows_RAM_dbl;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Demande_Version_Windows_RAM_dbl = value;
            }
        }
        #endregion


        #region code issu du Main
        public String[] Application_Parametres_lancement
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // Returns the stored array itself, not a copy, so changes to its elements are seen
                // by every reader.
                return _Application_Parametres_lancement;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Application_Parametres_lancement = value;
            }
        }
        /// <summary>
        /// Null until set; Application_Parametres_lancement_0 is written to cope with that.
        /// </summary>
        private String[] _Application_Parametres_lancement;

        ///cette variable doit rester en lecture seule. Le claqué la rend inutilisable par le logiciel si y a pas " { get; }"
        public String Application_Parametres_lancement_0
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // Never returns null: a null array, an empty array or a null first element all
                // give "". Callers can test the first launch argument with string comparisons
                // without guarding. The property has no setter, so it can only change through
                // Application_Parametres_lancement.
                return _Application_Parametres_lancement==null ? "" : _Application_Parametres_lancement.Length==0 ? "" : (_Application_Parametres_lancement[0]==null ? "" : _Application_Parametres_lancement[0]);

            }

        }

        public String Application_Parametres_Specifiques
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Application_Parametres_Specifiques;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Application_Parametres_Specifiques = value;
            }
        }
        private string _Application_Parametres_Specifiques;

        public String Application_Parametres_options
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Application_Parametres_options;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Application_Parametres_options = value;
            }
        }
        private string _Application_Parametres_options;

        public Boolean Application_Parametres_Lancee_depuis_Terrain
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Application_Parametres_Lancee_depuis_Terrain;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Application_Parametres_Lancee_depuis_Terrain = value;
            }
        }
        private Boolean _Application_Parametres_Lancee_depuis_Terrain;

        public Boolean Application_Parametres_Lancee_depuis_ODM
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Application_Parametres_Lancee_depuis_ODM;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Application_Parametres_Lancee_depuis_ODM = value;
            }
        }
        private Boolean _Application_Parametres_Lancee_depuis_ODM;

        public Boolean Application_Parametres_Lancee_depuis_GestionClient
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Application_Parametres_Lancee_depuis_GestionClient;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Application_Parametres_Lancee_depuis_GestionClient = value;
            }
        }
        private Boolean _Application_Parametres_Lancee_depuis_GestionClient;

        /// <summary>
        /// Permet de gérer la procédure sous surveillance
        /// </summary>
        public List<C_Variables_programme_Proc> Procedures_sous_surveillance
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // Both procedure lists start as null; callers must assign them before adding to
                // them.
                return _Procedures_sous_surveillance;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Procedures_sous_surveillance = value;
            }
        }
        private List<C_Variables_programme_Proc> _Procedures_sous_surveillance;

        /// <summary>
        /// Permet d'enregistrer les noms de procedures enregistrées.
        /// </summary>
        public List<string> Procedures_sous_surveillance_Noms
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // Kept apart from Procedures_sous_surveillance, so entries in the two lists are
                // not linked automatically and have to be maintained together.
                return _Procedures_sous_surveillance_Noms;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Procedures_sous_surveillance_Noms = value;
            }
        }
        private List<string> _Procedures_sous_surveillance_Noms;

        /// <summary>The developers' debug mode (news of the development server): off.</summary>
        public bool DEBUG_GALVENIX { get; set; }

        /// <summary>
        /// Permet de gérer la procédure sous surveillance
        /// </summary>
        public bool Procedures_sous_surveillance_activee
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Procedures_sous_surveillance_activee;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Procedures_sous_surveillance_activee = value;
            }
        }
        /// <summary>
        /// Defaults to false, so monitoring stays off until this is set.
        /// </summary>
        private bool _Procedures_sous_surveillance_activee;

        public Boolean Application_Fermerture_rapide
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Application_Fermerture_rapide;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Application_Fermerture_rapide = value;
            }
        }
        private Boolean _Application_Fermerture_rapide;

        public Icon Application_Icone {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Application_Icone;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Application_Icone = value;
            }
        }
        private Icon _Application_Icone;

        public String Application_Titre_logiciel
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get 
            {
                return _Application_Titre_logiciel;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Application_Titre_logiciel = value;
            }
        }
        private string _Application_Titre_logiciel;

        //pour MAJ. Il sera utilisé par le muti-agent à partir de Février 2021 entre autre pour la modification du répertoire de référence des modèles mais pas que
        public String Version_logiciel
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // avec la variable ci-dessous, le labeltop de Torlavo version au label hié à la feuille principale Fm_Main ne pourra pas être modifié.
                return "V0";
            }
        }

        public Boolean IS_64_Bits
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // Starts as false until set; it is not detected here.
                return _IS_64_Bits;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _IS_64_Bits = value;
            }
        }
        private Boolean _IS_64_Bits;

        public String Code_modules_autorises_txt
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Code_modules_autorises_txt;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Code_modules_autorises_txt = value;
            }
        }
        private string _Code_modules_autorises_txt;

        #endregion

        public DateTime Internet_dernier_test_connexion
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // Default is DateTime.MinValue, meaning no connection test has been recorded yet.
                return _Internet_dernier_test_connexion;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Internet_dernier_test_connexion = value;
            }
        }
        private DateTime _Internet_dernier_test_connexion;

        public string Internet_dernier_test_connexion_Reponse
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // Null until the first connection test stores a response.
                return _Internet_dernier_test_connexion_Reponse;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Internet_dernier_test_connexion_Reponse = value;
            }
        }
        private string _Internet_dernier_test_connexion_Reponse;

        #region Gestion de code personnalisable pour "Gestion de la performance des procédures en cours"

        /// <summary>
        /// Permet de gérer les procédures enregistrées 
        /// </summary>
        public C_Variables_version Ref_Logiciel
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Ref_Logiciel;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Ref_Logiciel = value;
            }
        }
        private C_Variables_version _Ref_Logiciel = new C_Variables_version(); // filled by each program's Main

        #endregion
        #region Getsonly Dossier modèles de certificats
        public string Repertoire_des_Mot_Operateurs_PrSignature
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // Returns the same file path as Mot_Operateurs(), so both names point to one
                // configuration file and must stay in step if either changes.
                return (Application.StartupPath+@"\" + "dossier_modeles_Operateurs_txt.txt");
            }
        }
        public string Repertoire_des_modeles_PrSignature
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // Relative path with a trailing backslash, so a file name can be appended
                // directly. It resolves against the current working directory, not
                // Application.StartupPath, unless the caller prefixes it.
                return @"resources\modeles_certificats_signatures\predefini_sign_signature_operateur\";
            }
        }

        public string Repertoire_des_modeles_PrLogo
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // Same convention as the signature folder: relative, with a trailing backslash.
                return @"resources\modeles_certificats_signatures\predefini_sign_logo_entreprise\";
            }
        }

        public string Repertoire_des_modeles_PrAmiante
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // Relative, with a trailing backslash, like the other certificate template
                // folders.
                return @"resources\modeles_certificats_amiante\";
            }
        }

        public string Repertoire_des_modeles_PrModele
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // Relative, with a trailing backslash; the caller appends the template file name.
                return @"resources\modeles_diag_technique\modeles_bundle_torlavo_ssEntreprise_strict\";
            }
        }

        public string Repertoire_des_modeles_Annexe
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // The annex folder name depends on Version_logiciel; with the fixed "V0" it
                // resolves to "resources\modeles_diag_technique\annexes_V0". Changing the version
                // string moves this folder, so the files on disk must be renamed to match. Unlike
                // the other relative folders, this one has no trailing backslash.
                return (@"resources\modeles_diag_technique\annexes_" + Version_logiciel);
            }
        }

        public string Repertoire_des_modeles_Annexe_Attestations_PDF
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // No trailing backslash, unlike the certificate folders, so callers must add a
                // separator before a file name.
                return (@"resources\autre\modeles_attestations_pdf");
            }
        }

        #endregion
        /// <summary>
        /// Permet de récupérer le répertoire des photos associées à un ID client (répertoire des photos du logiciel terrain).
        /// La désignation d'un nouveau lien peut servir lors d'un partage en mode réseau par exemple.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public String Dossier_Client_Sous_Repertoire_photo()
        {
            // 1 : Permet de récupérer le répertoire des photos associées à un ID client (répertoire des photos du logiciel terrain).
            // La désignation d'un nouveau lien peut servir lors d'un partage en mode réseau par exemple.
            if (Dossier_Client_Sous_Repertoire_photo_BYPASS==null) {
                // Runs only when the bypass field is null and copies a diagnostic message to the
                // clipboard, replacing whatever the user had copied. Clipboard.SetText needs an
                // STA thread, so this method must be called from the UI thread. The bypass value
                // itself is never used to build the returned path.
                Clipboard.SetText(@"NON PLUS POSSIBLE D'AVOIR NUL, modifier R75K. Voici la valeur demandé par le logiciel à cet instant - Fichier dériverC_Variables_programme - Dossier_Client_Sous_Repertoire_photo ==>" + Dossier_Client_Sous_Repertoire_photo_BYPASS);
            }
            // Builds the photo folder by appending a fixed relative tail to
            // Dossier_Client_Sous_Repertoire, so that value must already end with a backslash;
            // without it the tail is glued onto the last folder name. The Replace then collapses
            // any doubled separator, except a leading network-share "\\" which is kept, for
            // example "C:\client\" + "annexes\..." stays single, and
            // "C:\client\\annexes" becomes "C:\client\annexes". A null sub-folder is treated as
            // empty by string concatenation, giving a relative path.
            string chemin = Dossier_Client_Sous_Repertoire + @"annexes\photo\torlavo-DPE\";
            return chemin.StartsWith(@"\\") ? @"\" + chemin.Substring(1).Replace(@"\\", @"\") : chemin.Replace(@"\\", @"\");
        }
        

        #region Variables privées
        public String variable_mode_debug_txt
        {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // Public despite the region name; it starts as null.
                return _variable_mode_debug_txt;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _variable_mode_debug_txt = value;
            }
        }
        private String _variable_mode_debug_txt;
        #endregion
        
    }

    /// <summary>
    /// One timing record per monitored procedure. Durations, the count and the start mark are plain
    /// values with no computation here, so callers update the count, min and max themselves.
    /// </summary>
    public class C_Variables_programme_Proc
    {
        // ---> Variables cachées <--- 
        private string _Procedure;
        private double _Duree;
        /// <summary>
        /// Held as a double even though it counts launches.
        /// </summary>
        private double _Nb_lancement;
        private double _Durree_max;
        /// <summary>
        /// Defaults to 0, so a minimum kept by comparison stays at 0 unless the first measurement
        /// is assigned directly.
        /// </summary>
        private double _Durree_min;
        /// <summary>
        /// A raw start mark with no unit fixed in this class; the caller that stores it and the one
        /// that computes Duree from it must use the same clock and unit.
        /// </summary>
        private Int64 _Debut_lancement;

        /// <summary>
        /// Permet de gérer les procédures enregistrées 
        /// </summary>
        public C_Variables_programme_Proc()
        {
            //constructeur procédure
        }

        public string Procedure {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Procedure;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Procedure = value;
            }
        }

        public double Duree {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Duree;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Duree = value;
            }
        }

        public double Nb_lancement {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Nb_lancement;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Nb_lancement = value;
            }
        }

        public double Durree_max {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Durree_max;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Durree_max = value;
            }
        }

        public double Durree_min {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Durree_min;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Durree_min = value;
            }
        }

        /// <summary>
        /// Utilisé pour déclarer le moment où la procédure est lancée
        /// </summary>
        public Int64 Debut_lancement {
            // ---- Gets ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Debut_lancement;
            }
            // ---- Set ----`
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Debut_lancement = value;
            }
        }
    }
}
