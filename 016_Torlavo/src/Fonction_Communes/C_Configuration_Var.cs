/*
 * Holds the program's settings as one mutable object: public fields and a few properties, each
 * with its starting value set by an initializer or by the C# default for its type. Every member is
 * an instance member and none is static, so separate instances share no state. Initializers run
 * once per instance at construction, so values taken from the clock or from Constantes_Global are
 * fixed at that moment. The class has no logic beyond plain get/set pass-throughs and one helper
 * that trims the workstation name. It does no checks, so any code that assigns a field may store
 * any value its type allows.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using System.Diagnostics;
using System.Data.OleDb;
using Microsoft.Win32;
using System.Security.Cryptography;
using System.Data.SQLite;

namespace Torlavo.Fonction_Communes
{
    /// <summary>
    /// Callers read and write the members directly. No member validates input, so ranges and
    /// formats hold only if the code assigning them keeps them.
    /// </summary>
    public class C_Configuration_Var
    {
        #region Plans
        /// <summary>
        /// A bool field with no initializer starts at false, so these three plan options are off in
        /// a fresh instance until something assigns them.
        /// </summary>
        public bool Plan_Travailler_en_PNG;
        public bool Amiante_Generer_un_plan_par_prelevements;
        public bool Amiante_Generer_un_plan_par_materiau;
        #endregion

        #region Résultat rapport
        /// <summary>
        /// Off by default, being a bool with no initializer.
        /// </summary>
        public bool Activer_fil_rouge;
        /// <summary>
        /// Starts at 24. It is an int, so only whole sizes can be stored.
        /// </summary>
        public int CREP_lettrage_taille = 24;
        /// <summary>
        /// A numeric code, not a System.Drawing.Color like the asbestos colors further down, so it
        /// holds an integer rather than an ARGB value.
        /// </summary>
        public int CREP_lettrage_couleur = 1;

        #endregion

        #region Général
        /// <summary>
        /// Starts at 8. Nothing here stops it from being set to zero or a negative number.
        /// </summary>
        public int GENERAL_Police_Taille_mini = 8;
        /// <summary>
        /// Starts at 4 and is a plain int with no upper or lower bound enforced here.
        /// </summary>
        public int BAN_NbResultats = 4;
        /// <summary>
        /// Defaults to 4 per line. A zero or negative value can be stored, because the field has no
        /// guard.
        /// </summary>
        public int Impression_photo_nb_photo_par_ligne = 4;

        /// <summary>
        /// Declared as int rather than bool, so values other than 0 and 1 can be stored. It starts
        /// at 0.
        /// </summary>
        public int GENERAL_Entreprise_Auto_Entrepreneur = 0;

        /// <summary>
        /// Both numbering switches start false as uninitialized bools.
        /// </summary>
        public bool GNumerotation_par_module;
        public bool GNumerotation_automatisee;

        /// <summary>
        /// These two plan options start true, unlike most bools in this class, which are false by
        /// default.
        /// </summary>
        public bool Plan_Mettre_Trait_construction_Fenetre = true;
        public bool Plan_Mettre_Trait_construction_Porte = true;

        /// <summary>
        /// The explicit false initializers give the same value as the bool default. They only make
        /// the starting state visible in the source.
        /// </summary>
        public bool Ajouter_Amiante_strategie = false;
        public bool Ajouter_Amiante_navire = false;
        public bool Ajouter_Amiante_equipement46100 = false;
        public bool Ajouter_Amiante_equipement46102 = false;
        public bool Ajouter_Amiante_Ferroviaire = false;
        public bool Ajouter_DPE_Gouadloupe = false;

        /// <summary>
        /// Starts false.
        /// </summary>
        public bool Rapport_Images_au_lieu_de_cases = false;

        /// <summary>
        /// Off by default. The precision next to it keeps its value of 50 whether or not this
        /// switch is turned on.
        /// </summary>
        public bool Plan_Convertir_zone_remplissage = false;
        /// <summary>
        /// Starts at 50. It is an int, so fractional precision cannot be held.
        /// </summary>
        public int Plan_Convertir_zone_remplissage_precision = 50;

        #endregion

        #region Cryptés
        /// <summary>
        /// These start as empty strings rather than null, so string calls such as Length or Trim on
        /// them are valid before anything is assigned.
        /// </summary>
        public string MDPBaseCentrale_Cryptee = "";
        public string MDP_STATS_Cryptee = "";
        public string MDP_DEMARRAGE_Cryptee = "";

        #endregion

        #region Crep
        public string CREP_Nature_degrade_defaut_Classe2 = "2"; //inutilisée
        /// <summary>
        /// The default contains a non-ASCII letter, so the source file's encoding must keep it
        /// intact for the value to stay unchanged.
        /// </summary>
        public string CREP_Nature_degrade_defaut_Classe3 = "Écaillage"; 
        #endregion

        #region Amiante
        /// <summary>
        /// System.Drawing.Color is a struct, so each field gets its own copy of the
        /// Constantes_Global value at construction. Assigning a new color here does not change the
        /// constant.
        /// </summary>
        public Color Amiante_couleur_absence = Constantes_Global.Amiante_couleur_absence;
        public Color Amiante_couleur_presence = Constantes_Global.Amiante_couleur_presence;
        public Color Amiante_couleur_suceptible = Constantes_Global.Amiante_couleur_suceptible;

        /// <summary>
        /// The three asbestos display options below start false.
        /// </summary>
        public bool Amiante_couleur_composant_lies_identique_au_composant_maitre = false;
        public bool Amiante_couleur_composant_lies_identique_fleche_au_composant_maitre = false;
        public bool Amiante_ajouter_icone_si_positif = false;

        /// <summary>
        /// Starts false.
        /// </summary>
        public bool Amiante_Recercher_automatiquement_les_resultats_a_analyse_Labo = false;
        #endregion

        #region Plans
        /// <summary>
        /// Starts at 8192, which is 2^13. It is an int with no check against zero or negative
        /// values.
        /// </summary>
        public int Plan_Max_Size_Pixel = 8192;
        #endregion

        #region ODM
        /// <summary>
        /// Off by default.
        /// </summary>
        public bool ODM_Possibilite_d_ouvrir_plusieurs_ODM_en_meme_temps = false;
        #endregion
        #region Administratif

        /// <summary>
        /// Both invoice options start false.
        /// </summary>
        public bool Factures_Travailler_en_HT = false;
        public bool Factures_Supprimer_colonnes_innutiles = false;

        #endregion

        #region Numérotation
        /// <summary>
        /// Both sampling options default to false.
        /// </summary>
        public bool Amiante_1prelevement_par_echantillon = false;

        public bool Amiante_prelevement_groupes_donc_non_splites = false;

        public bool CreationPiece_avec_Adjectifs = false;

        /// <summary>
        /// There is no $ prefix, so this is not C# interpolation. {Longueur}, {Largeur} and the
        /// other brace tokens stay in the stored text exactly as written.
        /// </summary>
        public string CreationPiece_Piece_Txt_Construction = "L={Longueur}m, l={Largeur}m et H={Hauteur}m. Epaisseur moyenne mur={Epaisseur_Mur}cm {Epaisseur_Mur_Note}.";
        /// <summary>
        /// Like the room template above, this is a plain literal, so its brace tokens stay in the
        /// string unchanged.
        /// </summary>
        public string CreationPiece_Batiment_Txt_Construction = "Epaisseur v?tust? ={Epaisseur_Vetuste}/10, mur ext?rieur ={Epaisseur_Mur_Exterieur}cm.";

        #endregion

        #region Entreprise
        /// <summary>
        /// A fixed text default that can be overwritten at run time like any other public field.
        /// </summary>
        public string Entreprise_Norme_Acreditation = "NF X 46-020 Habitat. Organisme accrédité par le Comité Français d'Accréditation (Cofrac).";


        #endregion

        #region NP Option
        /// <summary>
        /// Starts false, while the window option next to it is explicitly set to false as well.
        /// </summary>
        public bool Plan_NP_Ouvrir_Automatiquement_tous_les_plans;
        public bool Plan_Fenetre_Battantes_par_defaut = false;
        /// <summary>
        /// The door and window angle defaults are both 90 and stored as int, so fractional angles
        /// cannot be represented.
        /// </summary>
        public int Plan_Porte_Angle_Ouverture_par_defaut = 90;
        public int Plan_Fenetre_Angle_Ouverture_par_defaut=90;

        /// <summary>
        /// Starts at 75 and is not clamped to any range here.
        /// </summary>
        public int Word_Zoom_Auto_Value = 75;

        /// <summary>
        /// Starts at 5. A negative or zero count can be assigned without error.
        /// </summary>
        public int Stats_Nb_Chr_CodeProduit=5;

        /// <summary>
        /// Off by default.
        /// </summary>
        public bool NP_Autoriser_depassement_XML_Champs_BDD_Centrale = false;

        #endregion


        #region ServiceWeb
        /// <summary>
        /// URL, login and password start as empty strings, not null, so length or equality checks
        /// on them are valid before configuration.
        /// </summary>
        public string ServiceWeb_PERSO_URL = "";
        public string ServiceWeb_PERSO_Login = "";
        public string ServiceWeb_PERSO_Password = "";
        #endregion

        #region Programmation

        /// <summary>
        /// DateTime.Now is read once per instance during construction, so both dates hold that
        /// moment and do not advance afterwards.
        /// </summary>
        public DateTime DateTimePicker_Date_debut = DateTime.Now;
        public DateTime DateTimePicker_Date_fin = DateTime.Now;

        /// <summary>
        /// Declared decimal, the type of the WinForms NumericUpDown.Value property, so these can be
        /// assigned to and from such controls without conversion. The defaults are 5, 10, 25, 2 and
        /// 5.
        /// </summary>
        public decimal NumericUpDown_duree_par_prelevement_A = 5;
        public decimal NumericUpDown_duree_par_prelevement_B = 10;
        public decimal NumericUpDown_duree_par_prelevement_C = 25;
        public decimal NumericUpDown_duree_par_prelevement_Autre = 2;
        public decimal NumericUpDown_duree_exposition_finale = 5;
        #endregion


        #region Debug
        /// <summary>
        /// All seven debug switches start false, being uninitialized bools.
        /// </summary>
        public bool Programmation_AnalyseCode;
        public bool Programmation_Debug_Class;
        public bool Programmation_Debug_Champ;
        public bool Programmation_Pas_transmettre_debug;
        public bool Programmation_Debug_1;
        public bool Programmation_Debug_2;
        public bool Programmation_Debug_3;
        #endregion

        #region HomeInspector
        /// <summary>
        /// Starts false.
        /// </summary>
        public bool HomeInsp_Section_NP_Autoriser_duplication;
        #endregion

        #region Entreprise
        /// <summary>
        /// Off by default.
        /// </summary>
        public bool Entreprise_Assurence_Conserver_son_attestation_d_assurence;
        #endregion


        #region HomeInspector
        /// <summary>
        /// Starts false.
        /// </summary>
        public bool HomeInsp_Ajouter_indice_comments;
        /// <summary>
        /// A fixed text default holding two terms joined by a literal "ET". It is not split or
        /// parsed in this class.
        /// </summary>
        public string HomeInsp_Criteres = "Défaut ET Défectueux";
        #endregion

        #region Description M4

        /// <summary>
        /// Starts false.
        /// </summary>
        public bool Description_M4_Pas_indice_composants;
        #endregion

        #region FilRouge
        /// <summary>
        /// Both masking switches start false.
        /// </summary>
        public bool Masquer_Coordonnees_Dordre_rapport_terrain;
        public bool Masquer_Coordonnees_Proprietaire_rapport_terrain;
        #endregion

        #region ZoneEchange
        /// <summary>
        /// Both filters start false.
        /// </summary>
        public bool Zone_echange_Filtre_champs;
        public bool Zone_echange_Filtre_diagnostiqueurs;

        #endregion

        #region Sauvegarde
        /// <summary>
        /// These backup modes start false. Nothing in the class keeps them mutually exclusive, so
        /// several can be true at once.
        /// </summary>
        public bool Sauvegarde_Mode_CloudAllPC;
        /// <summary>
        /// An int that starts at 0. Nothing here bounds it.
        /// </summary>
        public int Sauvegarde_Cloud_Date_Mini;
        public bool Sauvegarde_Mode_ParametreCloudAllPC;
        public bool Sauvegarde_Mode_ParametreCloudPCDifferent;

        public bool NP_Avertir_MAJ_Cloud_Societe;
        public bool NP_Envoyer_systematiquement_sur_le_cloud;

        /// <summary>
        /// No initializer, so these labels start null, unlike the string fields that are given "".
        /// </summary>
        public string Cloud_Lbl_heure_recup_min;
        public string Cloud_Lbl_heure_recup_max;

        // nouveau Backup
        public bool Cloud_Chk_Syncro_Dossiers_Stats;
        public bool Cloud_Chk_Syncro_Dossiers_Heures;

        #endregion

        #region LW Web agenda
        /// <summary>
        /// Starts false.
        /// </summary>
        public bool LW_backoffice_facturation_only;

        /// <summary>
        /// Both strings start null.
        /// </summary>
        public string LW_pc_facturation_master_nom;
        public string LW_pc_facturation_master_id;
        /// <summary>
        /// Starts at 1 while the two bools below start false.
        /// </summary>
        public int Facturation_Profil = 1;
        public bool Facturation_V4_Bloquee;
        public bool Facturation_Avertissement_Reconnu;
        #endregion

        #region Formateurs
        /// <summary>
        /// Starts at 0.
        /// </summary>
        public int Formateur = 0;
        #endregion

        #region Qualité sauvegarde fichier XML
        /// <summary>
        /// Off by default.
        /// </summary>
        public bool Sauvegarde_Donnees_XML_Jolie = false;
        #endregion

        /// <summary>
        /// Both start as empty strings rather than null.
        /// </summary>
        public string FrmTerrain_Notes_Type = "";
        public string Pays_Par_Defaut = "";
        /// <summary>
        /// These two display switches have no initializer and start false.
        /// </summary>
        public bool Afficher_les_dossiers_en_cours_de_realisation;
        public bool Afficher_les_dossiers_Administratif_a_terminer;
        #region Avertissements
        /// <summary>
        /// Both warning switches start false.
        /// </summary>
        public bool Avertir_si_modif_serveur_faite_ParametresWEB = false;
        public bool OuvrirQRCode = false;
        /// <summary>
        /// Starts at -1, a value a decimal count cannot normally take, so code reading it must
        /// expect a negative number.
        /// </summary>
        public int Plan_Nb_decimales = -1;
        /// <summary>
        /// Off by default.
        /// </summary>
        public bool Plan_Imposer_decimales_mesures = false;
        #endregion

        #region Licences
        /// <summary>
        /// All four licence strings start as "" rather than null.
        /// </summary>
        public string Liste_Licences_Num_serie_Cryptee = "";
        public string Num_serie_lies_Cryptee = "";
        public string Num_serie_lies_disponibles_Cryptee = "";
        public string Num_serie_ZoneEchange_Principale_Cryptee = "";
        #endregion

        #region Intégration IA
        /// <summary>
        /// Every bool in this group starts false.
        /// </summary>
        public bool Ai_NotUseLiciA;
        public bool Ai_NotDisplayLiciA;
        public bool Ai_NotUseRichTextIA;
        public bool Ai_InstantResponse;
        public bool Ai_NotAutoSendVoice;
        /// <summary>
        /// No initializer, so it starts null rather than empty.
        /// </summary>
        public string Ai_ContextePerso;
        public bool Ai_UseAideUtilisation;
        public bool Ai_Activation_Defaut_Faite;

        #endregion

        #region Carrez
        /// <summary>
        /// Starts false.
        /// </summary>
        public bool CARREZ_travailler_en_cm;
        #endregion

        #region Modification du Num_senie 2E50
        /// <summary>
        /// Explicitly false, the same as the bool default.
        /// </summary>
        public bool NE_PAS_considerer_que_les_mesures_compensatoires_compensent_l_ensemble_des_points = false;
        #endregion

        #region Optimisations
        /// <summary>
        /// Starts false.
        /// </summary>
        public bool Ne_PAS_ACCELERER_Impression;
        #endregion

        #region Selection des photos
        /// <summary>
        /// Off by default.
        /// </summary>
        public bool GENERAL_carrez_ReInitialiser_les_cases_automatiquement;
        #endregion


        #region [13BF] - Variables récupérées via le serveur DriveWin
        /// <summary>
        /// These five strings have no initializer and start null until assigned.
        /// </summary>
        public string Code_de_verification_du_logiciel;
        public string Code_modules_autorises;
        public string Code_modules_en_Construction;
        public string Code_modules_en_AvantPremiere;
        public string Code_modules_autorises_en_demo;
        #endregion
        #region euro
        /// <summary>
        /// The default is the euro sign, a non-ASCII character, so the file's encoding must keep
        /// it.
        /// </summary>
        public string Symbole_Monetaire = "€";
        /// <summary>
        /// Starts false.
        /// </summary>
        public bool Symbole_Monetaire_devant;
        #endregion

        #region Licence Client
        private string _Num_Licence_Logiciel;
        /// <summary>
        /// The getter and setter pass the backing field through unchanged, so null and any string
        /// are accepted. It starts null.
        /// </summary>
        public string Num_Licence_Logiciel                  // Retourne le numéro de série actif
        {
            get { return _Num_Licence_Logiciel; }
            set { _Num_Licence_Logiciel = value; }
        }
        #endregion
        #region Licence Client
        /// <summary>
        /// The backing field starts true, so the property reads true on a fresh instance until it
        /// is set to false.
        /// </summary>
        private bool _Mode_Loi_Finance_2016 = true; // Active les droits pour la loi de Finances 2016 (montants multiples)
        /// <summary>
        /// A plain pass-through with no side effects on assignment.
        /// </summary>
        public bool Mode_Loi_Finance_2016
        {
            get { return this._Mode_Loi_Finance_2016; }
            set { this._Mode_Loi_Finance_2016 = value; }
        }

        #endregion

        #region Mode logiciel
        /// <summary>
        /// Starts null.
        /// </summary>
        public string Mode_DATA_DLL_En_XML_ViaWEB;
        /// <summary>
        /// The three bools in this group start false. Nothing here stops both bitness switches from
        /// being true together.
        /// </summary>
        public bool Description_M5_Transferet_huisserie_dans_le_module_Termites;
        public bool Forcer_lancement_Partie_terrain_en_64_bits;
        public bool Forcer_lancement_Partie_terrain_en_32_bits;
        #endregion

        #region Services Web
        /// <summary>
        /// These three strings start null.
        /// </summary>
        public string TORLAVO_Amiante_URL_Cryptee;
        public string TORLAVO_Amiante_URL_LoginPoste;
        public string TORLAVO_Amiante_URL_MdpPoste;

        /// <summary>
        /// The four int fields start at 0.
        /// </summary>
        public int TORLAVO_ServiceWebLuna_Agenda;
        public int TORLAVO_ServiceWebLuna_Cloud;
        public int TORLAVO_ServiceWebLuna_BackOffice;
        public int TORLAVO_ServiceWebLuna_EXTRANET;

        private string _Mode_Logiciel_EtudeEnergetiqueRGE;
        private string _TypeUser_FromMarie;
        private string _TypeUser_FromMarie_Crypted;

        /// <summary>
        /// All the public service-address, login and password strings in this group start null.
        /// </summary>
        public string ServiceWeb_BackOffice_URL_PersoParametre;
        public string ServiceWeb_BackOffice_Login;
        public string ServiceWeb_BackOffice_Password;

        private string _TORLAVO_Cloud_URL;
        public string TORLAVO_Cloud_URL_Crypted_old;
        private string _TORLAVO_Cloud_URL_Crypted;
        private string _TORLAVO_Cloud_COMPTE;
        private string _TORLAVO_Cloud_COMPTE_Crypted;
        private string _TORLAVO_Cloud_Mot_de_passe;
        private string _TORLAVO_Cloud_Mot_de_passe_Crypted;

        public string ServiceWeb_EXTRANET_URL_PersoParametre;
        public string ServiceWeb_EXTRANET_Login_PersoParametre;
        public string ServiceWeb_EXTRANET_Password_PersoParametre;

        private string _TORLAVO_Extranet_URL;
        public string TORLAVO_Extranet_URL_Crypted_old;
        private string _TORLAVO_Extranet_URL_Crypted;
        private string _TORLAVO_Extranet_COMPTE;
        private string _TORLAVO_Extranet_COMPTE_Crypted;
        private string _TORLAVO_Extranet_Mot_de_passe;
        private string _TORLAVO_Extranet_Mot_de_passe_Crypted;

        private string _TORLAVO_Agenda_URL;
        public string TORLAVO_Agenda_URL_Crypted_old;
        private string _TORLAVO_Agenda_URL_Crypted;
        private string _TORLAVO_Agenda_COMPTE;
        private string _TORLAVO_Agenda_COMPTE_Crypted;
        private string _TORLAVO_Agenda_Mot_de_passe;
        private string _TORLAVO_Agenda_Mot_de_passe_Crypted;

        /// <summary>
        /// Starts false.
        /// </summary>
        public bool NP_Ajouter_LesDossiersDuJourDansLaZoneDechangeToolStripMenuItem;
        #endregion

        #region Cryptés
        /// <summary>
        /// These strings have no initializer, so each starts null.
        /// </summary>
        public string Mode_Pack_Impression_Certificat_Cryptee;
        public string Mode_Option_PDF_Supp_Cryptee;
        public string Module_interop_actif_Cryptee;
        public string Mode_Version_Logiciel_Cryptee;
        public string id_client_Marie;
        public string TORLAVO_Pack_Securite_Derniere_Date;
        #endregion

        #region Terrain
        /// <summary>
        /// All terrain switches start false.
        /// </summary>
        public bool FrmTerrain_Notes_Lock;
        public bool FrmTerrain_Notes_Plein_Ecran;
        public bool photo_NP_Trier_automatiquement;
        public bool FrmTerrain_Menu_masque;
        public bool Afficher_Mission_Non_Selectionnee;
        public bool NeAutoriserLaRéductionDesModulesAgrandissementUniquement;
        #endregion

        #region Mode client
        /// <summary>
        /// Starts null.
        /// </summary>
        public string Mode_Activation_Franchise_Via_Web;
        /// <summary>
        /// The list has no initializer, so it is null until assigned. Code that adds to it must
        /// create it first.
        /// </summary>
        public List<string> Mode_Client;
        private string _Mode_Client_String;
        public string Version_logiciel;
        /// <summary>
        /// The mode switches below all start false, so nothing keeps them mutually exclusive.
        /// </summary>
        public bool Mode_DEMO;
        public bool Mode_Formation;
        public bool Mode_DPE_uniquement;
        public bool Mode_DPE_Exclusivement;
        /// <summary>
        /// The activation and path strings below start null.
        /// </summary>
        public string Demande_activation_complete;
        public string Demande_activation_complete_vb6;
        public bool BoolStopChargement;
        public string repfile_config;
        public string label_remarques_gaz_elec;
        public string Chemin_sauvegarde_des_donnees_client;
        private bool _UtiliserOpenOffice;
        /// <summary>
        /// These bools start false.
        /// </summary>
        public bool GenerationPDFInterne;
        public bool NP_Repaginer_Document_avant_ouverture;
        public bool Pas_analyse_md5_avant_copie;
        #endregion

        #region Options modules
        /// <summary>
        /// Every bool in this group starts false when the instance is created.
        /// </summary>
        public bool Termites_Masquer_type_parasites_observes;
        public bool Termites_Afficher_detail_parasites_dans_un_tableau_a_part;
        public bool mode_DPE_2012;
        public bool Ajouter_btnDPE_2012;
        public bool DPE_Compter_Surfaces_Locaux_Chauffee_dans_UBat;
        public bool Rapports_possibilite_ne_pas_ajouter_les_signatures;
        public bool Crer_Automatiquement_un_repertoire;
        public bool Administritif_NP_transformer_facture_en_avoir;
        public bool Administritif_NP_ajouter_num_facture_a_l_impression;
        public bool GLOBALe_importer_description_simple_termites;
        public bool Amiante_ajouter_num_materiaux_au_num_prelevement;
        public bool Amiante_ajouter_num_dossier_au_num_materiaux;
        public bool Amiante_ajouter_num_dossier_au_num_prelevement;
        public bool Amiante_ajouter_num_materiaux_au_num_prelevement_dans_le_rapport;
        public bool Amiante_utiliser_une_numerotation_commune_materiaux_prelevements;
        /// <summary>
        /// Both strings start null.
        /// </summary>
        public string Amiante_analyse_meta;
        public string Amiante_analyse_molp;
        public bool Amiante_NP_Afficher_bouton_Ajouter_materieux;
        public bool Amiante_Afficher_new_interface;
        public bool Description_pas_de_retour_a_la_ligne_dans_le_tableau_de_descriptif;
        public bool Termites_pas_de_retour_a_la_ligne_dans_le_tableau_de_descriptif;
        public bool mode_simplifier_gaz;
        public bool mode_simplifier_elec;
        public bool laisser_numero_dossier_pour_rennomer;
        public bool ernt_ancien_resume;
        public bool toujours_mettre_absence_amiante;
        public bool description_uniquement_Sol_mur_plafond;
        public bool description_selectionner_les_pieces_en_auto;
        public bool Description_Apres_validation_passer_automatiquement_A_piece_suivante;
        private string _Description_TxtEntreComposant_Nature;
        private string _Description_TxtEntreSubstrat_Revetement;
        private string _Description_TxtEntreComposant_Couleur;
        public bool considerer_parasitaires_comme_termites;
        public bool DPE_Ajouter_le_descriptif_ventillation_climatisation_en_texte;
        public bool DPE_Fiche_technique_complete;
        public bool ELEC_NP_supprimer_question_b336f;
        public bool ELEC_Mettre_en_SO_au_lieu_de_NON_Verfiable;
        public bool Amiante_imprimer_le_detail_de_la_norme;
        public bool Autoriser_sous_dossier_de_sous_dossier;
        /// <summary>
        /// Declared long, not int, and starts at 0.
        /// </summary>
        public long Amiante_justificatif_suceptible_par_defaut;
        public bool mettre_en_italique_les_remarques;
        public bool NP_mettre_les_risques_dans_le_rapport_GAZ;
        public bool NP_changer_le_statu_du_dossier_apres_transfert;
        public bool NP_NE_PAS_recaler_le_statut_dossier_depuis_le_web;
        #endregion

        #region DPE
        /// <summary>
        /// All DPE switches below start false.
        /// </summary>
        public bool DPE_retrancher_la_date_de_valideite_de_1_jour;
        public bool DPE_Ne_pas_imprimer_lot_apres_adresse_en_appartement;
        public bool DPE_Ajouter_le_descriptif_ventillation_climatisation;
        public bool DPE_Ne_PAS_Verifier_non_permissivite_DPE;
        public bool DPE_Parametrer_surface_des_le_premier_element_de_chauffage;
        public bool DPE_Afficher_la_colonne_des_deperdiations;
        public bool DPE_Bouton_annuler;
        public bool DPE_deux_fenetre;
        public bool DPE_case_fermer;
        public bool DPE_outil_calcul_multifenetres;
        public bool DPE_pouvoir_fixer_le_u;
        public bool DPE_IC_ECS_individuel;
        public bool DPE_pouvoir_modifier_le_libelle_des_composants;
        public bool DPE_pouvoir_modifier_la_surface_associees_aux_factures;
        public bool DPE_afficher_le_u;
        public bool DPE_mode_reglementaire_uniquement;
        public bool DPE_desctription_detaille_non_isole;
        public bool DPE_transferer_tantiemes;
        public bool DPE_desctription_detaille;
        public bool DPE_Ne_pas_grouper_lignes_travaux_induits;
        public bool DPE_Afficher_PT_negliges;
        public bool DPE_Ajouter_info_clase_par_GES;
        /// <summary>
        /// A long that starts at 0.
        /// </summary>
        public long DPE_DEPARTEMENT_DEFAUT;
        #endregion

        #region Réseau
        /// <summary>
        /// Starts false.
        /// </summary>
        public bool NP_DesActiver_correction_orthographe_var;
        /// <summary>
        /// Off by default. The two credential strings after it start null.
        /// </summary>
        public bool RESEAU_NUM_WEB_OUI;
        public string RESEAU_Compte_TORLAVO_NUM_WEB;
        public string RESEAU_Mot_de_passe_TORLAVO_NUM_WEB;
        #endregion

        #region Classifications
        /// <summary>
        /// A long starting at 0. The three column strings below start null.
        /// </summary>
        public long GENERAL_Classification_base;
        public string GENERAL_Classification_base_colonne;
        public string GENERAL_Classification_base_colonne_Stat_Co_Paiement;
        public string GENERAL_Classification_base_colonne_Stat_Co_Fact;
        #endregion

        #region CREP
        /// <summary>
        /// These three bools start false.
        /// </summary>
        public bool Hotel_Mode_arrondie_supp;
        public bool CREP_supprimer_colonne_localisation;
        public bool CREP_maintenance_auto_crep_avant_impression;
        /// <summary>
        /// Both private doubles start at 0.0.
        /// </summary>
        private double _CREP_Valeur_Seuil_mesure;
        private double _CREP_Valeur_Seuil_labo;
        /// <summary>
        /// Public and starts at 0.0, so it can be read and changed directly from outside the class.
        /// </summary>
        public double _General_valeur_crep_aleatoire_max;
        #endregion

        #region Impression
        /// <summary>
        /// All print switches in this group start false.
        /// </summary>
        public bool ne_pas_inserer_la_description_photo_termite;
        public bool Reduite_word_une_fois_generees;
        public bool mettre_le_detail_des_enr;
        public bool remplacer_fax_par_mail;
        public bool GENERAL_CREP_utiliser_police_du_rapport;
        public bool afficher_details_fentre_odm;
        public bool NP_filtrer_la_liste_des_modeles;
        public bool CREP_ajout_condition_devant_conclusion;
        #endregion

        #region ZoneEchange
        /// <summary>
        /// All three strings start null.
        /// </summary>
        public string Mot_de_passe_ZE;
        public string Reference_ZE;
        public string Nom_ZE;
        #endregion

        #region Divers
        /// <summary>
        /// Every bool in this group starts false.
        /// </summary>
        public bool Initialiser_les_parametre_avant_ajout_de_chaque_piece;
        public bool Premiere_utilisation_du_Transfert_de_fichier_securise_deja_teste;
        public bool GENERAL_Supprimer_fichier_Apres_Telechargement_Zone_Echange;
        public bool GENERAL_Termite_duree_calculee_automatique;
        public bool Afficher_les_dossiers_clos_a_l_ouverture;
        public bool Afficher_les_dossiers_qui_ne_sont_pas_en_devis_a_l_ouverture;
        public bool Electricite_Mesures_compensatoire_en_anomalies;
        public bool Electricite_Anomalies_compensees_en_anomalies;
        public bool Ajouter_un_cartouche_sous_les_plans;
        public bool Ajouter_plans2D_3D_dans_photo_general_du_bien;
        public bool IMPRESSION_Mettre_champs_NC_si_non_renseignes;
        public bool Mettre_des_OUI_NON_dans_les_missions_proposees;
        public bool NP_Inserer_extenention_p1_p2_dans_num_dossier;
        /// <summary>
        /// A long counter starting at 0. Nothing here increments it or checks it for overflow.
        /// </summary>
        public long Nombre_dossier_faits;
        public bool CREP_indiquer_la_valeur_au_lieu_du_positif_aleatoire;
        public bool transferer_des_donnes_vides_vers_le_serveur;
        #endregion

        #region Lien accueil web

        #endregion

        #region EDL
        /// <summary>
        /// Five default criterion labels, one per field. Only the fifth has a matching switch,
        /// which starts false.
        /// </summary>
        public string EDL_Criteres_1="À remplacer";
        public string EDL_Criteres_2 = "À rénover";
        public string EDL_Criteres_3 = "Acceptable";
        public string EDL_Criteres_4 = "Bon état";
        public string EDL_Criteres_5 = "Très Bon état";
        /// <summary>
        /// Starts false.
        /// </summary>
        public bool EDL_utiliser_5eme_critere;
        /// <summary>
        /// Both bools start false.
        /// </summary>
        public bool EDL_Tableau_pieces_par_pieces;
        public bool CREP_Mettre_Recent_au_lieu_neuf;
        #endregion

        #region Labo
        /// <summary>
        /// Starts false.
        /// </summary>
        public bool elec_imprimer_pt_NV_compensees;

        /// <summary>
        /// The four laboratory strings start null.
        /// </summary>
        public string Amiante_Labo_nom;
        public string Amiante_Labo_COFRAQ;
        public string Amiante_Labo_adresse;
        public string Amiante_Labo_CP_Ville;
        #endregion

        #region CREP

        /// <summary>
        /// Both bools start false. The long type field below starts at 0.
        /// </summary>
        public bool General_Amiante_NP_imprimer_localisation;
        public bool General_Ajouter_Diag_Avancement;
        public long General_Ajouter_Diag_Avancement_type;

        /// <summary>
        /// Starts false.
        /// </summary>
        public bool CREP_coloriser_les_cellules_positives;

        /// <summary>
        /// Both start false.
        /// </summary>
        public bool CREP_permettre_dajouter_des_UD_non_mesurees_a_la_main;
        public bool CREP_Laisser_les_degardation_du_batis_des_UD_negatives;

        /// <summary>
        /// Starts false.
        /// </summary>
        public bool SRU_supprimer_tableaux_vides;
        /// <summary>
        /// The size and each color field below are declared long and start at 0. They hold numeric
        /// codes, not System.Drawing.Color values.
        /// </summary>
        public long CREP_taille_de_police;
        public long CREP_Couleur_fond_Classe1;
        public long CREP_Couleur_fond_Classe2;
        public long CREP_Couleur_fond_Classe3;
        public long CREP_Couleur_police_Classe1;
        public long CREP_Couleur_police_Classe2;
        public long CREP_Couleur_police_Classe3;
        public long CREP_Couleur_police_si_fond_Classe1;
        public long CREP_Couleur_police_si_fond_Classe2;
        public long CREP_Couleur_police_si_fond_Classe3;
        public long CREP_Couleur_police_si_seuil_niveau1;
        public long CREP_Couleur_police_si_seuil_niveau2;
        public long CREP_Couleur_police_si_seuil_niveau3;

        #endregion

        #region Numérotation
        /// <summary>
        /// Off by default.
        /// </summary>
        public bool Utiliser_nouvelle_numerotation;
        #endregion

        #region TERMITES
        /// <summary>
        /// Explicitly false, matching the bool default.
        /// </summary>
        public bool GENERAL_Termites_afficher_boutons_au_debut = false;
        #endregion





        #region HandiControl
        /// <summary>
        /// Both start false.
        /// </summary>
        public bool Mode_RESEAU=false;
        public bool Mode_Carrez_BlueTooth = false;
        #endregion

        #region Autodiag
        /// <summary>
        /// A long that starts at 0, and its switch starts false.
        /// </summary>
        public long General_Temp_Diag;
        public bool General_NP_Utiliser_Temp_Diag;

        #endregion







        #region Facture

        /// <summary>
        /// Both numbering switches start false.
        /// </summary>
        public bool Creer_atomatiquement_numero_facture;
        public bool Creer_atomatiquement_numero_dossier;

        /// <summary>
        /// A long code starting at 0.
        /// </summary>
        public long GENERAL_LOGICIEL_PDF;

        /// <summary>
        /// Starts false.
        /// </summary>
        public bool Ordinateur_type_tablet;


        #endregion


        #region Impression
        /// <summary>
        /// These bools start false. The long field starts at 0 and the int field at 0.
        /// </summary>
        public bool Impression_sans_colorer_tableau_word_CREP;
        public bool Impression_pas_de_virgules_pieces;
        public bool Impression_amelioration_tableau_word;
        public long CREP_Type_de_tableau_de_mesure;
        public bool Impression_Diagnostiqueurs_multiples;
        public bool Impression_amelioration_tableau_word_CREP;
        public int GENERAL_Boite_Envoie_Mail;
        #endregion

        #region Optimisations
        /// <summary>
        /// A long starting at 0, with no bound enforced here.
        /// </summary>
        public long Base_Max_Requete;
        #endregion

        #region Diag
        /// <summary>
        /// Starts null.
        /// </summary>
        public string DIAG_Carrez_Autre_surface;
        #endregion

        #region ODM
        /// <summary>
        /// Both ODM bools start false.
        /// </summary>
        public bool General_devrouiller_num_dossier_ODM = false;
        public bool Chk_ODM_Num_portable_plus_FAX;
        /// <summary>
        /// A verbatim empty string, so the field starts as "" and not null.
        /// </summary>
        public string DIAG_Rep_ERNT = @"";
        #endregion

        #region Termites
        /// <summary>
        /// Explicitly false.
        /// </summary>
        public bool DIAG_PTZ_seulement_si_oui = false;
        #endregion

        #region Impression
        /// <summary>
        /// All bools in this printing group start false, whether initialized explicitly or not.
        /// </summary>
        public bool GENERAL_imprimer_plan_masse = false;
        public bool GENERAL_Ne_pas_imprimer_lot_apres_adresse = false;
        public bool CARREZ_imprimer_tableau_detaille;
        public bool CREP_imprimer_facteur_degrad_non_trouves;
        public bool GENERAL_imprimer_en_remplacant_ancien;
        public bool GAZ_imprimer_tableau_xp45_500 = false;
        public bool GENERAL_ne_pas_trier_par_ordre_de_visite = false;
        public bool GENERAL_trier_par_ordre_alphabetique_le_crep = false;
        public bool GENERAL_Carrez_NP_Ajouter_surface_Autre_surface;

        public bool GENERAL_Carrez_Ajouter_surface_Habitable;

        public bool GENERAL_CREP_imprimer_relief;
        #endregion

        #region CREP
        /// <summary>
        /// Every bool here starts false.
        /// </summary>
        public bool CREP_Compter_le_sol = false;
        
        public bool CREP_Batis_mobil_meme_UD = false;

        // NP ;-)
        public bool PTZ_NP_Ajout_commentaires = false;
        public bool Robien_NP_Ajout_commentaires = false;

        public bool CREP_2_mesures_pour_les_murs = false;

        public bool General_crep_aleatoire = false;
        /// <summary>
        /// Held as the text "0", not a number, so code using it as a value has to parse it.
        /// </summary>
        public string General_valeur_crep_par_defaut = "0";
        public bool General_CREP_mode_description_LICIL_defaut;
        public bool GENERAL_Afficger_Description_CREP_Facteur_degrad = false;
        #endregion

        #region Générale
        /// <summary>
        /// Starts false.
        /// </summary>
        public bool Outlook_ne_pas_envoyer_le_message = false;
        #endregion

        #region Gestion clients
        /// <summary>
        /// All bools in this group start false.
        /// </summary>
        public bool GENERAL_Import_Facture_Bouton_Depuis_Tablet;
        public bool GENERAL_Cloturer_mission_exportee = false;
        public bool GENERAL_Ne_pas_bloquer_ouverture_dossier_exporte = false;

        public bool GENERAL_Num_facture_dossiers_identiques = false;


        /// <summary>
        /// These width and font strings start null.
        /// </summary>
        public string GENERAL_Largeur_Colonne_Gestion_clients;
        public string GENERAL_Largeur_Colonne_Gestion_clients_Gest_Co;
        public string GENERAL_Largeur_Colonne_Gestion_clients_Stat_Co;
        public string GENERAL_Police_Gestion_clients;
        public bool GENERAL_Largeur_Colonne_ACTIVEE;
        #endregion

        #region Gestion_Commerciale

        // en Cours de réalisation

        #endregion

        #region Divers chemins
        private string _Sous_Repertoire_base_Clients = @"\";
        /// <summary>
        /// A verbatim string, so the backslashes are taken literally. The value ends in a
        /// backslash, so a file name can be appended directly.
        /// </summary>
        public string Repertoire_base_Clients_local = @"C:\db\Clients\";
        /// <summary>
        /// Both strings start empty, not null.
        /// </summary>
        public string Repertoire_base_Clients_distant = @"";
        public string Repertoire_dossiers_photos = @"";

        #endregion
        #region Numérotation Dossiers

        /// <summary>
        /// All numbering strings below start null.
        /// </summary>
        public string Annee_Num_Dossier;
        public string Code_Num_Dossier;
        public string Agent_Num_Dossier;

        public string Numero_DEVIS_prefix;
        public string Numero_FACTURE_prefix;

        #endregion

        #region Torlavo 2.41 - Flash
        /// <summary>
        /// Starts true, unlike the switch after it, which starts false.
        /// </summary>
        public bool INTERNET_NP_Verifier_MAJ_au_Demarage = true;
        public bool INTERNET_PAS_INFO_FLASH;
        /// <summary>
        /// A long starting at 0.
        /// </summary>
        public long INTERNET_Version_Fash;
        #endregion

        #region Numerotation_automatiques

        /// <summary>
        /// Every prefix and suffix string in this group starts null, not empty.
        /// </summary>
        public string GNum_point_plan_prefix;

        public string GNum_photo_plan_prefix;
        public string GNum_prelevement_prefix;
        public string GNum_materiaux_prefix;
        public string GNum_ZPSO_prefix;

        public string GNum_point_plan_suffix;
        public string GNum_photo_plan_suffix;
        public string GNum_prelevement_suffix;
        public string GNum_materiaux_suffix;
        public string GNum_ZPSO_suffix;

        public string GNum_prelevementlabo_prefix;
        public string GNum_prelevementlabo_suffix;

        #endregion

        #region Entreprise
        /// <summary>
        /// All company identity and contact strings below have no initializer and start null.
        /// </summary>
        public string Nom_Societe;
        public string Nom_de_l_operateur;

        public string Num_Compte_TVA;
        public string Num_Compte_Banque;
        public string Num_Compte_client_divers;

        public string Entreprise_Adresse;
        public string Entreprise_CP;
        public string Entreprise_Ville;
        public string Entreprise_Capital;

        public string Entreprise_SIRET;
        public string Entreprise_SIREN;
        public string Entreprise_NAF;
        public string Entreprise_NII_TVA;

        public string Entreprise_Telephone;
        public string Entreprise_FAX;
        public string Entreprise_Mail;

        public string Entreprise_Site_web;

        public string Entreprise_Assurence_nom;
        public string Entreprise_Assurence_num;
        public string Entreprise_Assurence_Echeance;

        public string Entreprise_Responsable_Entreprise;

        /// <summary>
        /// Both strings start null.
        /// </summary>
        public string Entreprise_Certificat_NumSerieMd5;
        public string Entreprise_Certificat_ModeClient;


        #endregion

        #region Gestion Fenêtre
        /// <summary>
        /// Starts null. The helper below turns that null into an empty string instead of failing.
        /// </summary>
        public string Nom_du_poste_actuel;

        /// <summary>Le nom du poste actuel, sans blancs autour ; vide quand il n'est pas renseigné.</summary>
        public string Nom_du_poste_actuel_filtre()
        {
            // The null-coalescing step runs before Trim, so null gives "". For example, " PC-01 "
            // gives "PC-01" and "   " gives "".
            return (Nom_du_poste_actuel ?? string.Empty).Trim();
        }

        /// <summary>
        /// Starts true.
        /// </summary>
        public bool Fermeture_des_fenetres_lors_de_la_selection_d_autres_fenetres = true;
        #endregion

        #region Sauvegarde Auto
        /// <summary>
        /// Starts true. The long interval below starts at 0.
        /// </summary>
        public bool Enregistrement_automatique_des_donnees_client = true;

        public long duree_auto_sauvegarde_general;
        /// <summary>
        /// Starts false.
        /// </summary>
        public bool Chercher_num_dossier_mini_bases;
        #endregion

        #region Interface simplifiée
        /// <summary>
        /// Off by default.
        /// </summary>
        public bool Mode_Fonctions_Simplifiees;
        #endregion

        #region Classifications

        /// <summary>
        /// These bools start false.
        /// </summary>
        public bool GLOBAL_Enregistrer_plan_missions_prevues_uniquement;
        public bool global_amiante_descriptif_simple_autre_venant_description;
        public bool global_termites_descriptif_simple_autre_venant_description;

        /// <summary>
        /// Held as the text "1", not an int, so comparisons against it must use strings.
        /// </summary>
        public string global_type_bien_defaut = "1";
        public bool global_amiante_descriptif_simple_venant_description;
        public bool Global_ne_pas_redimentionner_les_photos;

        public bool Global_Classer_Gestion_client_ordre_alpha_inverse;
        public bool Global_Classer_Gestion_client_ordre_alpha_inverse_Stat_Co_Paiement;
        public bool Global_Classer_Gestion_client_ordre_alpha_inverse_Stat_Co_Fact;
        /// <summary>
        /// Starts as "" rather than null.
        /// </summary>
        public string Global_Classer_Gestion_client_champ = "";
        public bool Global_Classer_Gestion_Com_ordre_alpha_inverse;
        public string GENERAL_Classification_base_colonne_Gestion_Com;
        public bool Global_CREP_travailler_au_dixieme;

        public bool Global_DPE_NP_ajouter_les_references_reglementaires;

        public bool DPE_Description_limitter_a_3_composants;

        public bool global_elec_NP_ajouter_les_bases_torlavo;
        public bool global_gaz_NP_ajouter_les_bases_torlavo;

        /// <summary>
        /// Both strings start empty rather than null.
        /// </summary>
        public string numero_journal = "";

        public string Global_Logiciel_croquis_annexe = @"";


        /// <summary>
        /// All bools from here to the end of the group start false.
        /// </summary>
        public bool Global_utiliser_une_barre_terrain_petite;

        public bool Globale_Bouton_Valider_proche_pieces;

        public bool Globale_Valider_et_piece_suivante;

        public bool Electricite_utiliser_fonctionnement_global;

        #endregion

        #region Global
        /// <summary>
        /// Starts false.
        /// </summary>
        public bool Separation_ligne_details_parasites_termites;
        #endregion

        #region Bureautique
        /// <summary>
        /// Both start false.
        /// </summary>
        public bool Ne_jamais_forcer_les_attestations;
        public bool Global_un_fichier_word_par_appli_Word = false;
        #endregion

        #region Impression
        /// <summary>
        /// These printing switches start false.
        /// </summary>
        public bool Impression_amelioration_tableau_word_et_termites;
        
        public bool Impression_termites_separateur_etage = false;

        public bool Impression_ODM_imrimer_que_les_missions_cochees = false;
        public bool Impression_ODM_imrimer_cases_en_rouge = false;

        /// <summary>
        /// A run of spaces, not an empty string, so it is not empty even though it shows no visible
        /// text.
        /// </summary>
        public string prefix_restltat_parasites = "               ";
        public bool Impression_termites_mettre_uniquement_absence_indice;
        #endregion

        #region OddM

        /// <summary>
        /// Both start false.
        /// </summary>
        public bool SupprimerRapportSiAnnulation;
        public bool ConfirmationSuppressionRaportAnnule;

        #endregion

        #region Terrain
        /// <summary>
        /// Both terrain switches start false.
        /// </summary>
        public bool mode_gaucher;
        public bool NP_Supprimer_auto_les_colonnes_des_photo_non_presentes;
        #endregion


        #region Impression
        /// <summary>
        /// All three start false.
        /// </summary>
        public bool Impression_ajouter_filigramme_societe = false;
        public bool Impression_ajouter_filigramme = false;
        public bool Barrer_texte_si_non_present;
        #endregion

        #region divers

        /// <summary>
        /// Each bool in this group starts false.
        /// </summary>
        public bool Ne_pas_tester_dispo_Word = false;

        public bool Amiante_Mettre_le_mot_suceptible_dans_conclusion_sans_amiante = false;

        public bool GAZ_Utiliser_la_norme_2013 = false;

        public bool Amiante_separer_composant_dans_conclusion_par_point_virgulexs = false;

        public bool Amiante_ne_pas_ajouter_materiaux_present_dans_autres_pieces = false;

        public bool Impression_Supprimer_tableaux_photo_plan_non_presents = false;

        public bool amiante_trier_par_num_materiaux;
        #endregion

        #region ajout attestation

        /// <summary>
        /// Both start false.
        /// </summary>
        public bool NP_actualiser_les_info_de_certification;

        public bool NP_Ajouter_les_attestation_certif_dans_amiante;
        #endregion

        #region Electricité
        /// <summary>
        /// Explicitly false.
        /// </summary>
        public bool CtrlElec_Impression_NumArticle = false;
        #endregion

        #region Notaire
        /// <summary>
        /// Explicitly false.
        /// </summary>
        public bool Tantiemes_ImpressionNotaire = false;
        #endregion

        #region Regroupement

        /// <summary>
        /// Both grouping switches start false.
        /// </summary>
        public bool Termites_GrouperElements_lors_importation = false;

        public bool Amiante_GrouperElements_lors_importation = false;
        #endregion


        #region Carrez
        /// <summary>
        /// Starts false.
        /// </summary>
        public bool Carrez_Ajouter_ligne_total_dans_les_rapports = false;
        #endregion

        #region plan

        /// <summary>
        /// The four per-module plan switches start false.
        /// </summary>
        public bool Plan_Pas_de_plan_dans_Elec = false;
        public bool Plan_Pas_de_plan_dans_Gaz = false;
        public bool Plan_Pas_de_plan_dans_Carrez = false;
        public bool Plan_Pas_de_plan_dans_Termites = false;
        #endregion

        #region Optimisations
        // Supprimé ;-)
        #endregion

        #region Ajout_attestation

        public bool Tjs_ajouter_les_attestations_dans_les_modeles = false;
        #endregion

        #region API

        // Supprimé 

        #endregion

        #region Optimisations

        public bool Supprimer_autoredimentionnement_logiciel = false;

        #endregion

        #region Relance impression

        /// <summary>
        /// Starts false.
        /// </summary>
        public bool GAZ_Imprimer_les_robinets_en_attente;

        #endregion

        #region Fonction techniques
        /// <summary>
        /// All three start false.
        /// </summary>
        public bool CREP_Pas_de_Gestion_des_3emes_mesures;
        public bool CREP_FiltreDRIPPAVTVX;
        public bool CREP_Mode_Avant_Travaux;
        #endregion

        #region Nic
        /// <summary>
        /// Starts false.
        /// </summary>
        public bool GAZ_NP_prendre_uniuqment_les_anomalies_de_fonctionnement_pour_la_synthese_des_appareils;
        #endregion

        #region Nic
        /// <summary>
        /// The three default conclusion texts start null.
        /// </summary>
        public string Amiante_conclusion_par_defaut_en_cas_de_presence_amiante;
        public string Amiante_conclusion_par_defaut_en_cas_d_absence_amiante;
        public string Amiante_conclusion_par_defaut_en_cas_de_non_prelevement;
        #endregion

        #region ODM
        /// <summary>
        /// Explicitly false.
        /// </summary>
        public bool ODM_NP_Completer_date_et_heure_au_demarrage_de_la_mission = false;
        #endregion

        #region Mesurage
        /// <summary>
        /// Both start false.
        /// </summary>
        public bool Toujours_afficher_le_bouton_Mesurage_dans_La_Partie_Terrain;
        public bool Toujours_afficher_le_bouton_MdlDevInterne_dans_La_Partie_Terrain;
        #endregion

        #region Amiante
        /// <summary>
        /// All three asbestos switches start false.
        /// </summary>
        public bool NP_Importer_liste_pieces_lors_d_ajout_par_importation = false;
        public bool Amiante_DAPP_Sur_Liste_A_uniquement = false;
        public bool Amiante_Vente_DTA_Sur_Liste_AB_uniquement = false;
        #endregion

        #region Supp
        /// <summary>
        /// Starts false.
        /// </summary>
        public bool Logiciel_3D_V3 = false;
        #endregion

        #region Bureautique
        /// <summary>
        /// Starts false.
        /// </summary>
        public bool NP_Ajouter_les_attestation_certif_dans_Termites;
        #endregion

        #region Div
        // Supprimé
        public bool NP_Ouvrir_L_outil_de_prise_de_photo;
        /// <summary>
        /// Explicitly false, as is the bool below it by default.
        /// </summary>
        public bool Amiante_colorier_resultat_automatiquement = false;
        public bool Amiante_colorier_resume_GAX;
        #endregion
        #region Gaz
        /// <summary>
        /// Starts false.
        /// </summary>
        public bool GAZ_Permettre_realisation_GNetGPL_en_meme_temps;
        #endregion

        #region Photos
        /// <summary>
        /// Both photo switches start false.
        /// </summary>
        public bool photo_NP_reprendre_info_automatiques = false;
        public bool photo_coder_sur_4chiffres;
        #endregion

        #region Facturation
        /// <summary>
        /// Starts false.
        /// </summary>
        public bool Facture_arrondie_2chiffres;
        #endregion

        #region Handicape
        /// <summary>
        /// Starts false.
        /// </summary>
        public bool handicape_localisation_simple;
        #endregion

        #region DPE 
        /// <summary>
        /// Starts false.
        /// </summary>
        public bool DPE_Preciser_Contenance_Ballon;
        #endregion



        #region codenp
        /// <summary>
        /// Starts false.
        /// </summary>
        public bool NP_ajouter_nom_prenom_contact_pour_compatibilite_vb6;
        #endregion

        #region Div
        /// <summary>
        /// Starts false.
        /// </summary>
        public bool Laisser_le_descriptif_avec_les_mots_substrats_et_revetements;
        #endregion

        #region Divers Camera
        /// <summary>
        /// An int starting at 0, with no check that it stays within any set of values.
        /// </summary>
        public int Camera_rotation = 0;
        #endregion

        #region Syncro
        /// <summary>
        /// Both strings start null.
        /// </summary>
        public string TSE_Cryptee;
        public string TSE_Nb_Lancement_simultanes_Cryptee;
        #endregion

        #region Affiche_Dossiers
        /// <summary>
        /// All four display switches start false.
        /// </summary>
        public bool Afficher_les_dossiers_SousFactures_a_l_ouverture = false;
        public bool Afficher_les_dossiers_btnMissionAnnulees_a_l_ouverture = false;
        public bool Afficher_les_dossiers_qui_ne_sont_pas_en_MissionEnvoyes = false;
        public bool Afficher_les_dossiers_qui_ne_sont_pas_en_RapportEnEdition = false;
        #endregion

        #region CREP
        /// <summary>
        /// A fixed default column title that can be replaced at run time.
        /// </summary>
        public string CREP_titre_colonne_etat_conservation = "Support";

        #endregion

        #region ERPS
        /// <summary>
        /// Starts false.
        /// </summary>
        public bool Afficher_les_conclusions_ERPS_dans_le_resume = false;
        #endregion

        #region DPN et DMD
        /// <summary>
        /// Starts false.
        /// </summary>
        public bool Toujours_afficher_le_DPN_dans_la_barre_de_menu;
        #endregion
        #region DMD
        /// <summary>
        /// Starts false.
        /// </summary>
        public bool Verifier_DMD_Rappel_DPN;
        #endregion

        #region Plan
        /// <summary>
        /// Both start false.
        /// </summary>
        public bool Plan_Poser_question_mesures = false;
        public bool Plan_Poser_question_mesures_murs = false;
        #endregion

        #region NIC
        /// <summary>
        /// Explicitly false.
        /// </summary>
        public bool GAZ_Laisser_ppm_a_20 = false;
        #endregion

        #region Admi WEB
        /// <summary>
        /// Both start false.
        /// </summary>
        public bool Compresser_les_images_avant_transfert_WEB = false;
        public bool Internet_Pas_de_proxy = false;
        #endregion

        #region Livesearch
        /// <summary>
        /// Starts false.
        /// </summary>
        public bool Pre_charger_tous_les_modules;
        #endregion

        #region Mode_Activation
        /// <summary>
        /// Starts false.
        /// </summary>
        public bool LICIELCLOUD_Forcer_Activation_Poste;
        #endregion

        #region Signature_tampon



        #endregion

        #region Pattern_telephone
        /// <summary>
        /// Starts false.
        /// </summary>
        public bool Mettre_le_tampon_de_la_societe_a_le_place_de_la_signature_du_representant;
        /// <summary>
        /// Five groups of two X characters separated by single spaces, kept as plain text.
        /// </summary>
        public string pattern_tel_a_appliquer = "XX XX XX XX XX";
        #endregion
        #region Image_photo

        /// <summary>
        /// Every photo bool in this group starts false.
        /// </summary>
        public bool Caption_photo_en_majuscules;

        public bool Impression_Photo_NP_Ajouter_Si_Miniatures_Deja_Presentes_Gaz;
        public bool Impression_Photo_NP_Ajouter_Si_Miniatures_Deja_Presentes_Elec;
        public bool Impression_Photo_NP_Ajouter_Si_Miniatures_Deja_Presentes_Amiante;
        public bool Impression_Photo_NP_Ajouter_Si_Miniatures_Deja_Presentes_Termites;


        public bool Impression_Photo_NP_Ajouter_Photo_En_fin_de_rapport_Gaz;
        public bool Impression_Photo_NP_Ajouter_Photo_En_fin_de_rapport_Elec;
        public bool Impression_Photo_NP_Ajouter_Photo_En_fin_de_rapport_Amiante;
        public bool Impression_Photo_NP_Ajouter_Photo_En_fin_de_rapport_Termites;

        #endregion

        /// <summary>
        /// Starts false.
        /// </summary>
        public bool CREP_NP_Utiliser_tableau_normalise;


        #region OO

        //  Supprimé
        #endregion
        #region Fonctions_V3
        public int Wait_time_open_Office_pour_ralentir = 0;
        #endregion
        #region Div
        /// <summary>
        /// Explicitly false.
        /// </summary>
        public bool NP_Masquer_Surface_dans_les_modules = false;
        #endregion
        #region marquages_dans_le_plan
        /// <summary>
        /// These plan marking switches start false.
        /// </summary>
        public bool Plan_Amiante_NP_Ajouter_details_Materiaux;
        public bool Plan_Amiante_NP_Ajouter_details_Prelevement;

        public bool Plan_Carrez_NP_Ajouter_details;


        /// <summary>
        /// Explicitly false.
        /// </summary>
        public bool DPE_Saisir_en_m_les_dimensions = false;
        #endregion

        #region Photos
        /// <summary>
        /// Starts false.
        /// </summary>
        public bool Photo_ajouter_directement_au_double_click_sans_retouche;
        #endregion
        #region Photos
        /// <summary>
        /// Both dimension strings start null. Nothing here checks their format.
        /// </summary>
        public string Photo_Dimension_de_sauvegarde_des_photos_l_x_h__NP_Utiliser_directement;
        public string Photo_Dimension_de_sauvegarde_des_photos_de_presentation_l_x_h__NP_Utiliser_directement;
        #endregion

        #region Compression_images
        

        /// <summary>
        /// All eight backing fields start at -1 rather than 0, so the matching properties return -1
        /// until they are assigned.
        /// </summary>
        private int _Compression_Qualite_images_Signatures = -1;
        private int _Compression_Qualite_images_ERNT = -1;
        private int _Compression_Qualite_images_PDF = -1;
        private int _Compression_Qualite_images_Plan = -1;

        private int _Compression_Qualite_images_Photos = -1;
        private int _Compression_Qualite_images_PhotosPresentation = -1;

        private int _Compression_Qualite_images_Plan_Zoom = -1;
        private int _Compression_Qualite_images_PDF_DPI = -1;

        /// <summary>
        /// This property and the seven below only pass the backing field through. They accept any
        /// int, including negatives and values above 100.
        /// </summary>
        public int Compression_Qualite_images_Signatures
        {
            get { return _Compression_Qualite_images_Signatures; }
            set { _Compression_Qualite_images_Signatures = value; }
        }
        public int Compression_Qualite_images_ERNT
        {
            get { return _Compression_Qualite_images_ERNT; }
            set { _Compression_Qualite_images_ERNT = value; }
        }
        public int Compression_Qualite_images_PDF
        {
            get { return _Compression_Qualite_images_PDF; }
            set { _Compression_Qualite_images_PDF = value; }
        }
        public int Compression_Qualite_images_Plan
        {
            get { return _Compression_Qualite_images_Plan; }
            set { _Compression_Qualite_images_Plan = value; }
        }
        public int Compression_Qualite_images_Photos
        {
            get { return _Compression_Qualite_images_Photos; }
            set { _Compression_Qualite_images_Photos = value; }
        }
        public int Compression_Qualite_images_PhotosPresentation
        {
            get { return _Compression_Qualite_images_PhotosPresentation; }
            set { _Compression_Qualite_images_PhotosPresentation = value; }
        }

        public int Compression_Qualite_images_Plan_Zoom
        {
            get { return _Compression_Qualite_images_Plan_Zoom; }
            set { _Compression_Qualite_images_Plan_Zoom = value; }
        }

        public int Compression_Qualite_images_PDF_DPI
        {
            get { return _Compression_Qualite_images_PDF_DPI; }
            set { _Compression_Qualite_images_PDF_DPI = value; }
        }

        #endregion
        #region compressionImages

        /// <summary>
        /// Starts false.
        /// </summary>
        public bool Compression_Conversion_Word_PDF_Screen;
        #endregion
        #region Impression
        /// <summary>
        /// Both start false.
        /// </summary>
        public bool Impression_Signature_Date_egale_a_date_edition;
        public bool Impression_Signature_Ville_egale_a_societe_Ville;
        #endregion

        #region Amiante
        /// <summary>
        /// Both legend strings start null.
        /// </summary>
        public string Amiante_Legende_a_appliquer_sur_les_plans_Materiaux;
        public string Amiante_Legende_a_appliquer_sur_les_plans_Prelevements;
        #endregion


        #region Handicape
        /// <summary>
        /// Explicitly false.
        /// </summary>
        public bool NP_conserver_fenetre_Reco_handicape = false;
        #endregion

        #region Handicape
        /// <summary>
        /// Explicitly false.
        /// </summary>
        public bool NP_Trier_AZ_Villes_lors_de_recherche = false;
        #endregion

        #region div
        /// <summary>
        /// Starts at 12, an int code rather than a Color.
        /// </summary>
        public int Plan_Titre_couleur = 12;
        #endregion

        #region Impression
        public bool Impression_Photo_NP_Ajouter_Photo_dans_tableau_Prelevement;
        #endregion

        #region Cryptés

        /// <summary>
        /// Unlike the first group of "_Cryptee" strings, this one has no initializer and starts
        /// null.
        /// </summary>
        public string Mode_Parametres_MDP_Cryptee;
        #endregion


        #region Stats_relances

        /// <summary>
        /// The string starts null and the bool starts false.
        /// </summary>
        public string GENERAL_Classification_base_colonne_Relances;
        public bool Global_Classer_Relances_ordre_alpha_inverse;
        #endregion



        #region Option_utilisateur

        /// <summary>
        /// Explicitly false.
        /// </summary>
        public bool Global_CREP_Conserver_largeurs_colonnes_modele = false;

        #endregion

        #region Stats

        /// <summary>
        /// Explicitly false.
        /// </summary>
        public bool STAT_Ajouter_guillemet_en_debut_de_cellule_Excel = false;
        /// <summary>
        /// An int starting at 0, with no minimum enforced here.
        /// </summary>
        public int FrmTerrain_Notes_MinWidth;
        #endregion

        #region Plan

        /// <summary>
        /// Starts at 1.
        /// </summary>
        public int Plan_Marge_Crop = 1;
        #endregion

        #region Licence

        /// <summary>
        /// Starts at -1. A negative count cannot come from a real station total, so code reading it
        /// must handle that starting value.
        /// </summary>
        public int Licence_nb_poste = -1;
        #endregion

        #region STAT

        /// <summary>
        /// Starts false.
        /// </summary>
        public bool STAT_NP_Differencier_TX_TVA;
        #endregion

        #region DPE

        /// <summary>
        /// Both start false.
        /// </summary>
        public bool STAT_Export_Excel_uniquement_col_visibles = false;
        public bool DPE_Fermer_auto_Word_a_la_generation_appartements = false;

        #endregion

        #region CREP
        /// <summary>
        /// Starts false.
        /// </summary>
        public bool CREP_Ajouter_Classe_sur_plan;
        #endregion





    }
}
