using Torlavo.Control_User;
using Microsoft.VisualBasic.CompilerServices;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using VIBlend.WinForms.Controls;
using VisualBasic = Microsoft.VisualBasic;

namespace Torlavo.Odm {
    [DesignerGenerated()]
    partial class Frm_Ordre_de_Mission : System.Windows.Forms.Form {
        private System.ComponentModel.IContainer components;

        private vTabControl _VTabControl_Principale;

        private vTabPage _TabClient;

        private vTabPage _TabDestinataires;

        private vTabPage _TabImmeuble;

        private vTabPage _TabPlanification;

        private vTabPage _TabFacturation;

        private vTabPage _TabNotes;

        private vButton _btn_DO_id_Prop;

        private vButton _btnCarnet_DO;

        private System.Windows.Forms.Label _Label97;

        private System.Windows.Forms.Label _Lbl_Client_Info;

        private System.Windows.Forms.Label _Label2;

        private System.Windows.Forms.TextBox _Txt_DO_contact;

        private System.Windows.Forms.TextBox _Txt_DO_Tel;

        private System.Windows.Forms.TextBox _Txt_DO_Fax;

        private System.Windows.Forms.TextBox _Txt_DO_Mail;

        private System.Windows.Forms.TextBox _Txt_DO_Adresse;

        private System.Windows.Forms.TextBox _Txt_DO_CP;

        private System.Windows.Forms.Label _Label3;

        private System.Windows.Forms.Label _Label4;

        private System.Windows.Forms.Label _Label5;

        private System.Windows.Forms.Label _Label6;

        private System.Windows.Forms.Label _Label7;

        private System.Windows.Forms.ComboBox _Txt_DO_Ville;

        private System.Windows.Forms.Label _Lbl_type_DO;

        private System.Windows.Forms.Label _Label8;

        private System.Windows.Forms.ComboBox _TxtTypeA;

        private System.Windows.Forms.ComboBox _Cmb_DO_Civilite;

        private System.Windows.Forms.TextBox _Txt_Loc_Societe;

        private System.Windows.Forms.TextBox _Txt_Prop_Societe;

        private vButton _btn_loc_id_DO;

        private System.Windows.Forms.Button _btnCarnet_Loc;

        private vButton _btn_prop_id_DO;

        private System.Windows.Forms.TextBox _Txt_Loc_Contact;

        private System.Windows.Forms.Button _btnCarnet_Prop;

        private System.Windows.Forms.TextBox _Txt_Loc_Tel;

        private System.Windows.Forms.TextBox _Txt_Prop_Contact;

        private System.Windows.Forms.TextBox _Txt_Prop_Tel;

        private System.Windows.Forms.TextBox _Txt_Loc_Mail;

        private System.Windows.Forms.TextBox _Txt_Prop_FAX;

        private System.Windows.Forms.TextBox _Txt_Loc_Adresse;

        private System.Windows.Forms.TextBox _Txt_Prop_Mail;

        private System.Windows.Forms.TextBox _Txt_Loc_CP;

        private System.Windows.Forms.TextBox _Txt_Prop_Adresse;

        private System.Windows.Forms.Label _Label23;

        private System.Windows.Forms.TextBox _Txt_Prop_CP;

        private System.Windows.Forms.Label _Label22;

        private System.Windows.Forms.Label _Label9;

        private System.Windows.Forms.Label _Label21;

        private System.Windows.Forms.Label _Label10;

        private System.Windows.Forms.Label _Label20;

        private System.Windows.Forms.Label _Label11;

        private System.Windows.Forms.Label _Label19;

        private System.Windows.Forms.Label _Label12;

        private System.Windows.Forms.Label _Label13;

        private System.Windows.Forms.ComboBox _Txt_Loc_Ville;

        private System.Windows.Forms.Label _Label14;

        private System.Windows.Forms.Label _Label17;

        private System.Windows.Forms.ComboBox _Txt_Prop_Ville;

        private System.Windows.Forms.ComboBox _Cmb_Loc_Civilite;

        private System.Windows.Forms.Label _Label16;

        private System.Windows.Forms.ComboBox _Cmb_Prop_Civilite;

        private System.Windows.Forms.TextBox _Txt_DO_Societe;

        private System.Windows.Forms.CheckBox _Chk_DO_type_autre;

        private System.Windows.Forms.CheckBox _Chk_DO_type_notaire;

        private System.Windows.Forms.CheckBox _Chk_DO_type_locataire;

        private System.Windows.Forms.CheckBox _Chk_DO_type_apporteur;

        private System.Windows.Forms.CheckBox _Chk_DO_type_prop;

        private System.Windows.Forms.Label _Label15;

        private System.Windows.Forms.Label _Label24;

        private System.Windows.Forms.Label _Label95;

        private System.Windows.Forms.ComboBox _Cmb_Commerciaux;

        private System.Windows.Forms.Label _Label103;

        private System.Windows.Forms.Label _Label104;

        private System.Windows.Forms.TextBox _Cmb_Commerciaux_autres;

        private System.Windows.Forms.TextBox _Txt_Notaire_Societe;

        private vButton _btn_not_id_DO;

        private System.Windows.Forms.Button _btnCarnet_Comm;

        private System.Windows.Forms.Button _btnCarnet_Not;

        private System.Windows.Forms.TextBox _Txt_Notaire_Contact;

        private System.Windows.Forms.TextBox _Txt_Notaire_Tel;

        private System.Windows.Forms.TextBox _Txt_Notaire_Fax;

        private System.Windows.Forms.TextBox _Txt_Notaire_Mail;

        private System.Windows.Forms.TextBox _Txt_Notaire_Adresse;

        private System.Windows.Forms.TextBox _Txt_Notaire_CP;

        private System.Windows.Forms.Label _Label25;

        private System.Windows.Forms.Label _Label26;

        private System.Windows.Forms.Label _Label27;

        private System.Windows.Forms.Label _Label28;

        private System.Windows.Forms.Label _Label29;

        private System.Windows.Forms.Label _Label30;

        private System.Windows.Forms.ComboBox _Txt_Notaire_Ville;

        private System.Windows.Forms.Label _Label31;

        private System.Windows.Forms.ComboBox _Cmb_Notaire_Civilite;

        private System.Windows.Forms.Label _Label33;

        private System.Windows.Forms.Label _Label34;

        private System.Windows.Forms.Button _btnQuickImmOpen;

        private vButton _btnWwwCad;

        private vButton _btnWwwErnt;

        private vButton _btnWwwTer;

        private System.Windows.Forms.Button _btnHorsCopro;

        private System.Windows.Forms.Label _Label58;

        private System.Windows.Forms.Label _Label59;

        private System.Windows.Forms.Label _Label60;

        private System.Windows.Forms.Label _Label61;

        private System.Windows.Forms.Label _Label62;

        private System.Windows.Forms.Label _Label63;

        private System.Windows.Forms.Button _btnQuickPeriOpen;

        private System.Windows.Forms.CheckBox _Chk_Lot_Annimaux;

        private System.Windows.Forms.CheckBox _Chk_Lot_Autre;

        private System.Windows.Forms.CheckBox _Chk_Lot_Ascensseur;

        private System.Windows.Forms.CheckBox _Chk_Lot_Garage;

        private System.Windows.Forms.CheckBox _Chk_Lot_SurfaceTerrain;

        private System.Windows.Forms.CheckBox _Chk_Lot_Cave;

        private System.Windows.Forms.ComboBox _Cmb_Surface_commentaires;

        private System.Windows.Forms.ComboBox _CmbNatureDuBienD;

        private System.Windows.Forms.ComboBox _Cmb_Date_construction;

        private System.Windows.Forms.ComboBox _CmbTypeDossier;

        private System.Windows.Forms.ComboBox _Cmb_Type_Config_logement;

        private System.Windows.Forms.ComboBox _CmbCategorieERP_D;

        private System.Windows.Forms.Label _Label41;

        private System.Windows.Forms.Label _Label42;

        private System.Windows.Forms.Label _Label43;

        private System.Windows.Forms.Label _Label44;

        private System.Windows.Forms.Label _Label49;

        private System.Windows.Forms.Label _Lbl_CategorieERP;

        private System.Windows.Forms.Label _Label56;

        private System.Windows.Forms.Label _Lbl_NatureBien;

        private System.Windows.Forms.TextBox _Txt_annexes_Autre;

        private System.Windows.Forms.TextBox _Txt_annexes_Tarrain;

        private System.Windows.Forms.TextBox _Txt_annexes_Parking;

        private System.Windows.Forms.TextBox _Txt_annexes_Cave;

        private System.Windows.Forms.TextBox _Txt_bien_Adresse;

        private System.Windows.Forms.TextBox _Txt_bien_CP;

        private System.Windows.Forms.TextBox _Txt_num_lot;

        private System.Windows.Forms.TextBox _Txt_cadastre;

        private System.Windows.Forms.TextBox _Txt_bien_coprop_detail;

        private System.Windows.Forms.TextBox _Txt_Precision_RDV;

        private System.Windows.Forms.Button _btnAnnexeEmailConf;

        private System.Windows.Forms.Button _btnAnnexeAgendaPlanifierOutlook;

        private System.Windows.Forms.Button _btnAnnexeAgendaPlanifier;

        private System.Windows.Forms.Button _btnAnnexeAgenda;

        private System.Windows.Forms.Button _btnCarnet_Acc;

        private System.Windows.Forms.Button _btnOpDel;

        private System.Windows.Forms.Button _btnIdentiqueAccLoc;

        private System.Windows.Forms.Button _btnIdentiqueAccDo;

        private System.Windows.Forms.Button _btnIdentiqueAccProp;

        private System.Windows.Forms.ComboBox _CmbAccompagnateurD;

        private System.Windows.Forms.ComboBox _Cmb_Acces_Clefs;

        private System.Windows.Forms.ComboBox _Cmb_nom_operateur;

        private System.Windows.Forms.Button _btnNumUnlock;

        private System.Windows.Forms.Button _btnNumGenerer;

        private System.Windows.Forms.Label _Label32;

        private System.Windows.Forms.TextBox _Txt_num_dossier;

        private System.Windows.Forms.Label _Lbl_nom_operateur;

        private System.Windows.Forms.Label _Label46;

        private System.Windows.Forms.Label _Label51;

        private System.Windows.Forms.Label _Label37;

        private System.Windows.Forms.Label _Label35;

        private System.Windows.Forms.Label _Label47;

        private System.Windows.Forms.Label _Label53;

        private System.Windows.Forms.Label _Label52;

        private System.Windows.Forms.Label _Lbl_date_rapport;

        private System.Windows.Forms.Label _Lbl_date_rapportsouhaitee;

        private System.Windows.Forms.Label _Lbl_date_commade;

        private System.Windows.Forms.Label _Lbl_date_visite;

        private System.Windows.Forms.TextBox _Txt_Notes_libres;

        private System.Windows.Forms.TextBox _Txt_Prix_FAI;

        private System.Windows.Forms.TextBox _Txt_site_web;

        private System.Windows.Forms.TextBox _Txt_Prix_NV;

        private System.Windows.Forms.Label _Label89;

        private System.Windows.Forms.Label _Label91;

        private System.Windows.Forms.Label _Label90;

        private System.Windows.Forms.Label _Label88;

        private System.Windows.Forms.Label _Label87;

        private System.Windows.Forms.Label _Label85;

        private System.Windows.Forms.ComboBox _Cmb_Kilometrage;

        private vButton _Btn_enregistrer;

        private System.Windows.Forms.CheckBox _Chk_dossier_urgent;

        private System.Windows.Forms.CheckBox _Chk_dossier_clos;

        private System.Windows.Forms.ComboBox _Cmb_etat_dossier;

        private vButton _Btn_demarer_partie_terrain;

        private vButton _Btn_impression;

        private System.Windows.Forms.GroupBox _GBox_Etat_mission;

        private vButton _Btn_importer_donnees;

        private System.Windows.Forms.TextBox _Txt_Date_1er_paiement;

        private System.Windows.Forms.DataGridView _DTGV_Paiement;

        private System.Windows.Forms.DataGridView _DTGV_Facturation;

        private System.Windows.Forms.Label _Label72;

        private System.Windows.Forms.Label _Label73;

        private System.Windows.Forms.Label _Label76;

        private System.Windows.Forms.Label _Label86;

        private System.Windows.Forms.Label _Label92;

        private System.Windows.Forms.Label _Label94;

        private System.Windows.Forms.Button _Btn_Verrouiller_Paiement;

        private System.Windows.Forms.Button _Btn_composant_crer_remise;

        private System.Windows.Forms.Button _Btn_paiement_effacer;

        private System.Windows.Forms.Button _Btn_composant_effacer;

        private System.Windows.Forms.Button _Btn_paiement_ajouter;

        private System.Windows.Forms.Button _Btn_composant_ajouter;

        private System.Windows.Forms.TextBox _Txt_fact_adresse_num_compte_client;

        private System.Windows.Forms.TextBox _Txt_num_facture;

        private System.Windows.Forms.TextBox _TextBox110;

        private System.Windows.Forms.TextBox _TextBox111;

        private System.Windows.Forms.TextBox _TextBox112;

        private System.Windows.Forms.TextBox _Txt_restant_a_payer;

        private System.Windows.Forms.TextBox _Txt_CA_TTC;

        private System.Windows.Forms.TextBox _Txt_CA_paye;

        private System.Windows.Forms.TextBox _Txt_CA_TVA;

        private System.Windows.Forms.TextBox _Txt_CA_HT;

        private System.Windows.Forms.TextBox _TextBox113;

        private System.Windows.Forms.TextBox _Txt_num_devis;

        private System.Windows.Forms.Button _bnCreerDevis;

        private System.Windows.Forms.Button _Btn_creer_sous_facture;

        private System.Windows.Forms.Button _bnCreerFacture;

        private System.Windows.Forms.Label _Label98;

        private System.Windows.Forms.Label _Label99;

        private System.Windows.Forms.Label _Label100;

        private System.Windows.Forms.Label _Lbl_devis_et_facturation;

        private System.Windows.Forms.Label _Label102;

        private System.Windows.Forms.Label _Lbl_date_echeance;

        private System.Windows.Forms.Label _Lbl_date_edition;

        private System.Windows.Forms.Label _Label107;

        private System.Windows.Forms.Label _Lbl_facture;

        private vButton _btn_loc_id_prop;

        private vButton _btn_not_id_Prop;

        private vButton _btn_bien_id_loc;

        private vButton _btn_bien_id_prop;

        private vButton _btn_bien_id_DO;

        private System.Windows.Forms.TextBox _Txt_Perimetre_du_reperage;

        private System.Windows.Forms.ComboBox _Txt_bien_Ville;

        private System.Windows.Forms.Label _Label109;

        private System.Windows.Forms.Button _btnSupprAdresseEmail;

        private System.Windows.Forms.Button _btnSupprAdresseDest;

        private System.Windows.Forms.Button _btnEnvoiEmail;

        private System.Windows.Forms.Button _btnCarnet_Destinataires;

        private System.Windows.Forms.Button _btnCarnet_Email;

        private System.Windows.Forms.Button _btnIdentiqueEmailComm;

        private System.Windows.Forms.Button _btnIdentiqueEmailLoc;

        private System.Windows.Forms.Button _btnIdentiqueEmailNot;

        private System.Windows.Forms.Button _btnIdentiqueEmailDo;

        private System.Windows.Forms.Button _btnIdentiqueEmailProp;

        private System.Windows.Forms.TextBox _Txt_mails;

        private System.Windows.Forms.TextBox _Text_destinataires;

        private System.Windows.Forms.Label _Label39;

        private System.Windows.Forms.Label _Label38;

        private System.Windows.Forms.CheckBox _Chk_destinataires_Autres;

        private System.Windows.Forms.CheckBox _Chk_destinataires_Not;

        private System.Windows.Forms.CheckBox _Chk_destinataires_DO;

        private System.Windows.Forms.CheckBox _Chk_destinataires_Prop;

        private vTabControl _TabCtrlMission;

        private vTabPage _TabCtrlMission_Diagnostic;

        private System.Windows.Forms.CheckBox _ChkEDL;

        private System.Windows.Forms.CheckBox _ChkAssainissement;

        private System.Windows.Forms.CheckBox _ChkPlomb_DRIPP;

        private System.Windows.Forms.CheckBox _ChkErnt;

        private System.Windows.Forms.CheckBox _ChkPlomb_CREP;

        private System.Windows.Forms.CheckBox _ChkGaz;

        private System.Windows.Forms.CheckBox _ChkElectricite;

        private System.Windows.Forms.CheckBox _ChkDPE;

        private System.Windows.Forms.CheckBox _ChkParasites;

        private System.Windows.Forms.CheckBox _ChkMetrage_Carrez;

        private System.Windows.Forms.CheckBox _ChkMesurage_Boutin;

        private System.Windows.Forms.CheckBox _ChkTermites;

        private System.Windows.Forms.CheckBox _ChkAmiante_Travaux;

        private System.Windows.Forms.CheckBox _ChkAmiante_Vente;

        private System.Windows.Forms.CheckBox _ChkAmiante_DAPP;

        private System.Windows.Forms.CheckBox _ChkAmiante_Demol;

        private System.Windows.Forms.CheckBox _ChkAmiante_DTA;

        private vTabPage _TabCtrlMission_Divers;

        private System.Windows.Forms.CheckBox _ChkPiscine;

        private System.Windows.Forms.CheckBox _ChkHandicape;

        private System.Windows.Forms.CheckBox _ChkPbEau;

        private System.Windows.Forms.CheckBox _ChkIncendie;

        private System.Windows.Forms.CheckBox _ChkAscenseur;

        private System.Windows.Forms.CheckBox _ChkCertifHabilitabilite;

        private System.Windows.Forms.CheckBox _ChkRadon;

        private System.Windows.Forms.CheckBox _ChkSRU;

        private System.Windows.Forms.CheckBox _ChkPTZ;

        private vTabPage _TabCtrlMission_Expertise;

        private System.Windows.Forms.CheckBox _ChkCtrl_Period_Elec;

        private System.Windows.Forms.CheckBox _ChkCtrl_Period_Levage;

        private System.Windows.Forms.CheckBox _ChkCtrl_Period_Gaz;

        private System.Windows.Forms.CheckBox _ChkLogement_Decent;

        private System.Windows.Forms.CheckBox _ChkRT2012apTvx;

        private System.Windows.Forms.CheckBox _ChkRT2012avTvx;

        private System.Windows.Forms.CheckBox _ChkClimatisation;

        private System.Windows.Forms.CheckBox _ChkTantieme;

        private System.Windows.Forms.CheckBox _ChkHandicape_Exp;

        private System.Windows.Forms.CheckBox _ChkDPE_Eval;

        private System.Windows.Forms.CheckBox _ChkRisques_Prof;

        private vTabPage _TabCtrlMission_Hotel;

        private System.Windows.Forms.CheckBox _ChkVillage_Residence_tourisme;

        private System.Windows.Forms.CheckBox _ChkCamping;

        private System.Windows.Forms.CheckBox _ChkResidence_tourisme;

        private System.Windows.Forms.CheckBox _ChkHotel;

        private System.Windows.Forms.CheckBox _ChkMeuble;

        private System.Windows.Forms.CheckBox _ChkVillage_Vacance;

        private System.Windows.Forms.CheckBox _ChkLoisir;

        private vTabPage _TabCtrlMission_Autres;

        private System.Windows.Forms.CheckBox _Chk_Autres_13;

        private System.Windows.Forms.CheckBox _Chk_Autres_15;

        private System.Windows.Forms.CheckBox _Chk_Autres_14;

        private System.Windows.Forms.CheckBox _Chk_Autres_9;

        private System.Windows.Forms.CheckBox _Chk_Autres_12;

        private System.Windows.Forms.CheckBox _Chk_Autres_10;

        private System.Windows.Forms.CheckBox _Chk_Autres_11;

        private System.Windows.Forms.CheckBox _Chk_Autres_8;

        private System.Windows.Forms.CheckBox _Chk_Autres_5;

        private System.Windows.Forms.CheckBox _Chk_Autres_6;

        private System.Windows.Forms.CheckBox _Chk_Autres_7;

        private System.Windows.Forms.CheckBox _Chk_Autres_4;

        private System.Windows.Forms.CheckBox _Chk_Autres_1;

        private System.Windows.Forms.CheckBox _Chk_Autres_2;

        private System.Windows.Forms.CheckBox _Chk_Autres_3;

        private System.Windows.Forms.CheckBox _Chk_Autres_0;

        private System.Windows.Forms.Button _btnCarnet_Acces_clefs;

        private System.Windows.Forms.CheckBox _Chk_fact_adresse_Autre;

        private System.Windows.Forms.CheckBox _Chk_fact_adresse_Not;

        private System.Windows.Forms.CheckBox _Chk_fact_adresse_DO;

        private System.Windows.Forms.CheckBox _Chk_fact_adresse_Prop;

        private System.Windows.Forms.Button _btnSupprAdresseFac;

        private System.Windows.Forms.Button _btnCarnet_Facturation;

        private System.Windows.Forms.Label _Label64;

        private System.Windows.Forms.TextBox _Txt_fact_adresse;

        private System.Windows.Forms.Button _Btn_Verrouiller_Facture;

        private vButton _Txt_date_commande_btn;

        private System.Windows.Forms.TextBox _Txt_date_rapport_edition;

        private System.Windows.Forms.TextBox _Txt_date_Visite;

        private System.Windows.Forms.TextBox _Txt_date_commande;

        private vButton _Txt_date_rapport_edition_Btn;

        private vButton _Txt_date_Visite_Btn;

        private System.Windows.Forms.TextBox _Txt_date_rapport_souhaite_le;

        private System.Windows.Forms.ComboBox _Txt_Duree_visite;

        private vButton _Txt_date_rapport_souhaite_le_Btn;

        private System.Windows.Forms.ComboBox _Txt_date_Visite_Heure;

        private vButton _Txt_date_echeance_Btn;

        private System.Windows.Forms.TextBox _Txt_date_echeance;

        private vButton _Txt_date_edition_Btn;

        private System.Windows.Forms.TextBox _Txt_date_edition_facture_devis;

        private vButton _Btn_fact_90;

        private vButton _Btn_fact_45;

        private vButton _Btn_fact_30;

        private vButton _Btn_fact_15;

        private System.Windows.Forms.ToolTip _ToolTip1;

        private vButton _Btn_site_web;

        private vButton _btnCarnet_Ajouter_DO;

        private vButton _btnCarnet_Ajouter_Prop;

        private vButton _btnCarnet_Ajouter_Loc;

        private vButton _btnCarnet_Ajouter_Commerciaux;

        private vButton _btnCarnet_Ajouter_Notaire;

        private System.Windows.Forms.ComboBox _Txt_DO_Pays;

        private System.Windows.Forms.Label _Label36;

        private System.Windows.Forms.ComboBox _Txt_Loc_Pays;

        private System.Windows.Forms.ComboBox _Txt_Prop_pays;

        private System.Windows.Forms.Label _Label66;

        private System.Windows.Forms.Label _Label65;

        private System.Windows.Forms.ComboBox _Txt_Notaire_Pays;

        private System.Windows.Forms.Label _Label67;

        private System.Windows.Forms.ComboBox _Txt_bien_Pays;

        private System.Windows.Forms.Label _Label68;

        private System.Windows.Forms.TextBox _Txt_Loc_Fax;

        private System.Windows.Forms.Label _Label18;

        private System.Windows.Forms.Label _Label70;

        private System.Windows.Forms.ComboBox _Cmb_BackOffice;

        private System.Windows.Forms.Label _Label69;

        private vButton _Btn_Ouvrir_dossier_terrain;

        private vButton _btn_app_id_DO;

        private System.Windows.Forms.Button _btnAdresseDest_Locataire;

        private vButton _Btn_Heure_arrivee_now;

        private System.Windows.Forms.Button _Paie_fleche_haut;

        private System.Windows.Forms.Button _Paie_fleche_bas;

        private System.Windows.Forms.Button _Fac_fleche_haut;

        private System.Windows.Forms.Button _Fac_fleche_bas;

        private System.Windows.Forms.CheckBox _ChkDPN;

        private System.Windows.Forms.CheckBox _ChkInfiltrometrie;

        private System.Windows.Forms.CheckBox _Chk_AR_Amiante;

        private System.Windows.Forms.Button _btnRefCadastreNC;

        private System.Windows.Forms.CheckBox _ChkDechet;

        private System.Windows.Forms.CheckBox _ChkPPPT;

        private System.Windows.Forms.CheckBox _ChkAmiante_CtrlP;

        private System.Windows.Forms.CheckBox _ChkPlomb_CREP_AP_Tvx;

        private System.Windows.Forms.CheckBox _ChkAmiante_APTvx;

        private vButton _Btn_Detail_Facture;

        private vButton _Btn_Signature_proprietaire;

        private System.Windows.Forms.Button _Btn_Deverouiller;

        private System.Windows.Forms.CheckBox _ChkAmiante_Emp;

        private System.Windows.Forms.CheckBox _ChkMdlDevInterne;

        private System.Windows.Forms.DataGridViewTextBoxColumn _DTGV_Paiement_No;

        private System.Windows.Forms.DataGridViewTextBoxColumn _DTGV_Paiement_Datepaiement;

        private System.Windows.Forms.DataGridViewTextBoxColumn _DTGV_Paiement_TypePaiement;

        private System.Windows.Forms.DataGridViewTextBoxColumn _DTGV_Paiement_Quantitepayee;

        private System.Windows.Forms.DataGridViewTextBoxColumn _DTGV_Paiement_RéfPaiement;

        private System.Windows.Forms.DataGridViewTextBoxColumn _DTGV_Paiement_RéfCommande;

        private System.Windows.Forms.DataGridViewTextBoxColumn _DTGV_Paiement_Idfacturation;

        private System.Windows.Forms.CheckBox _ChkHomeInspection;

        private System.Windows.Forms.CheckBox _ChkHomeInspection_Wind;

        private System.Windows.Forms.CheckBox _ChkHomeInspection_4PT;

        private vButton _Btn_SMS_Loc;

        private vButton _Btn_SMS_PROP;

        private vButton _Btn_SMS_DO;

        private vButton _Btn_SMS_Facture;

        private vButton _Btn_Signature_DO;

        private System.Windows.Forms.Button _Btn_composant_Dupliquer;

        private System.Windows.Forms.CheckBox _ChkCrepTvx;

        private System.Windows.Forms.CheckBox _ChkAmiante_HAP;

        private System.Windows.Forms.Panel _Pnl_Dossier_cloud_non_a_jour;

        private System.Windows.Forms.Panel _Pnl_Dossier_cloud_non_a_jour_btn;

        private vButton _Btn_Cloud_Avertisement_Fermer;

        private vButton _Btn_Cloud_Avertisement_Mettre_a_jour;

        private System.Windows.Forms.Label _Lbl_Cloud_Avertisement_non_a_jour;

        private vButton _BtnConnexionRensanorDossier;

        private vButton _BtnConnexionRensanorDossierEnvoyer;

        private System.Windows.Forms.DataGridViewTextBoxColumn _DTGV_Facturation_no;

        private System.Windows.Forms.DataGridViewTextBoxColumn _DTGV_Facturation_Numfacture;

        private System.Windows.Forms.DataGridViewTextBoxColumn _DTGV_Facturation_RéfCommande;

        private System.Windows.Forms.DataGridViewTextBoxColumn _DTGV_Facturation_Produit;

        private System.Windows.Forms.DataGridViewTextBoxColumn _DTGV_Facturation_Nomproduit;

        private System.Windows.Forms.DataGridViewTextBoxColumn _DTGV_Facturation_PrixUnitaireTTC;

        private System.Windows.Forms.DataGridViewTextBoxColumn _DTGV_Facturation_PrixUnitaireHT;

        private System.Windows.Forms.DataGridViewTextBoxColumn _DTGV_Facturation_TauxTVA;

        private System.Windows.Forms.DataGridViewTextBoxColumn _DTGV_Facturation_Quantité;

        private System.Windows.Forms.DataGridViewTextBoxColumn _DTGV_Facturation_Remise;

        private System.Windows.Forms.DataGridViewTextBoxColumn _DTGV_Facturation_TotalHT;

        private System.Windows.Forms.DataGridViewTextBoxColumn _DTGV_Facturation_TVA;

        private System.Windows.Forms.DataGridViewTextBoxColumn _DTGV_Facturation_TotalTTC;

        private System.Windows.Forms.DataGridViewTextBoxColumn _DTGV_Facturation_Idfacturation;

        private System.Windows.Forms.Button _Btn_Precision_GAZChaudiereB;

        private System.Windows.Forms.Button _Btn_Precision_GAZCuisson;

        private System.Windows.Forms.Button _Btn_Precision_DPEECSCollectif;

        private System.Windows.Forms.Button _Btn_Precision_DPEChCollectif;

        private System.Windows.Forms.Button _btnIdentiqueClefProp;

        private System.Windows.Forms.CheckBox _Chk_RelanceAction;

        private System.Windows.Forms.Button _Btn_Multi_operateurs;

        private System.Windows.Forms.CheckBox _Chk_Autres_17;

        private System.Windows.Forms.CheckBox _Chk_Autres_19;

        private System.Windows.Forms.CheckBox _Chk_Autres_18;

        private System.Windows.Forms.CheckBox _Chk_Autres_16;

        private System.Windows.Forms.CheckBox _Chk_Autres_21;

        private System.Windows.Forms.CheckBox _Chk_Autres_23;

        private System.Windows.Forms.CheckBox _Chk_Autres_22;

        private System.Windows.Forms.CheckBox _Chk_Autres_20;

        private System.Windows.Forms.CheckBox _ChkMoldInspection;

        private vButton _Btn_SaveSize;

        private System.Windows.Forms.Button _btnEnvoiEmailReglages;

        private System.Windows.Forms.CheckBox _Btn_AddNewMission;

        private vTabPage _TabCtrlMission_Organisation;

        private System.Windows.Forms.CheckBox _Chk_orga_0_1;

        private System.Windows.Forms.CheckBox _Chk_orga_1_0;

        private System.Windows.Forms.CheckBox _Chk_orga_0_0;

        private vButton _btnAdresseBAN;

        private System.Windows.Forms.TextBox _Txt_parcelle;

        private System.Windows.Forms.Label _lblIdRnbValue;

        private System.Windows.Forms.Label _lblIdRnb;

        private System.Windows.Forms.ContextMenuStrip _CmsLiensArretesErp;

        private System.Windows.Forms.ToolStripMenuItem _TsmiGeorisques;

        private System.Windows.Forms.ToolStripMenuItem _TsmiErrialGeorisques;

        private System.Windows.Forms.ContextMenuStrip _CmsCadastre;

        private System.Windows.Forms.ToolStripMenuItem _TsmiCadastre;

        private System.Windows.Forms.ToolStripMenuItem _TsmiGeoPortail;

        private System.Windows.Forms.Label _LblAdresseBanTitle;

        private System.Windows.Forms.Label _LblAdresseBan;

        private System.Windows.Forms.TextBox _tbTailleDossier;

        private System.Windows.Forms.Label _lblTailleDossier;

        private Torlavo.Control_Vblend.C_Sizer Cs;

        internal string id_dossier_a_ouvrir;
        internal string _Id_facturation;
        internal string _Num_dossier_lié;

        internal List<Torlavo.Virtualisation.C_Donnees_Entreprises> _liste_Donnees_Entreprises;
        private bool Fermer_sans_question;
        internal List<string> tableau_titres;

        internal List<string> tableau_valeurs;

        internal List<string> tableau_terrain_titres;

        internal List<string> tableau_terrain_valeurs;
        private bool _formLoaded;
        internal string Txt_Id_Rensanor;
        private string _Txt_Detail_Facture;
        private bool _redimentionnement_demarrage;
        private System.Drawing.Size Frm_Ordre_de_Mission_ClientSize;
        private ContextMenuStrip MenuPrive;
        private bool Txt_num_dossier_LostFocus_en_cours;
        private bool _changement_en_cours;
        private ContextMenuStrip Bouton_btnEnvoiEmailReglages;
        private bool _numFactureVideAvantSaisie;
        private Torlavo.Fonction_Communes.CS.Facturation.ProfilFacturation _profilFacturation;
        private LinkLabel _lienInformationFacturationV4;
        internal int Mode_Verrouiller_Facture;
        internal int Mode_Verrouiller_Paiement;

        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this._VTabControl_Principale = new vTabControl();
            this._TabClient = new vTabPage();
            this._TabDestinataires = new vTabPage();
            this._TabImmeuble = new vTabPage();
            this._TabPlanification = new vTabPage();
            this._TabFacturation = new vTabPage();
            this._TabNotes = new vTabPage();
            this._Label32 = new System.Windows.Forms.Label();
            this._Txt_num_dossier = new System.Windows.Forms.TextBox();
            this._Lbl_nom_operateur = new System.Windows.Forms.Label();
            this._Cmb_nom_operateur = new System.Windows.Forms.ComboBox();
            this._Btn_Multi_operateurs = new System.Windows.Forms.Button();
            this._DTGV_Facturation = new System.Windows.Forms.DataGridView();
            this._DTGV_Facturation_no = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this._DTGV_Facturation_Numfacture = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this._DTGV_Facturation_RéfCommande = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this._DTGV_Facturation_Produit = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this._DTGV_Facturation_Nomproduit = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this._DTGV_Facturation_PrixUnitaireTTC = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this._DTGV_Facturation_PrixUnitaireHT = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this._DTGV_Facturation_TauxTVA = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this._DTGV_Facturation_Quantité = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this._DTGV_Facturation_Remise = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this._DTGV_Facturation_TotalHT = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this._DTGV_Facturation_TVA = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this._DTGV_Facturation_TotalTTC = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this._DTGV_Facturation_Idfacturation = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this._DTGV_Paiement = new System.Windows.Forms.DataGridView();
            this._DTGV_Paiement_No = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this._DTGV_Paiement_Datepaiement = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this._DTGV_Paiement_TypePaiement = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this._DTGV_Paiement_Quantitepayee = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this._DTGV_Paiement_RéfPaiement = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this._DTGV_Paiement_RéfCommande = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this._DTGV_Paiement_Idfacturation = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this._Btn_composant_ajouter = new System.Windows.Forms.Button();
            this._Btn_composant_effacer = new System.Windows.Forms.Button();
            this._Btn_composant_crer_remise = new System.Windows.Forms.Button();
            this._Btn_paiement_ajouter = new System.Windows.Forms.Button();
            this._Btn_paiement_effacer = new System.Windows.Forms.Button();
            this._Txt_CA_HT = new System.Windows.Forms.TextBox();
            this._Txt_CA_TVA = new System.Windows.Forms.TextBox();
            this._Txt_CA_TTC = new System.Windows.Forms.TextBox();
            this._Txt_CA_paye = new System.Windows.Forms.TextBox();
            this._Txt_restant_a_payer = new System.Windows.Forms.TextBox();
            this._Txt_Notes_libres = new System.Windows.Forms.TextBox();
            this._Btn_enregistrer = new vButton();
            this.SuspendLayout();
            //
            // TabClient (the ordering client and the owner) and TabImmeuble (the property): the fields of the dossier's card
            //
            this.Placer(this._TabClient, this._Txt_DO_Societe = new System.Windows.Forms.TextBox(), "Txt_DO_Societe", "Client", 12, 12);
            this.Placer(this._TabClient, this._Txt_DO_contact = new System.Windows.Forms.TextBox(), "Txt_DO_contact", "A l'attention de", 12, 40);
            this.Placer(this._TabClient, this._Txt_DO_Adresse = new System.Windows.Forms.TextBox(), "Txt_DO_Adresse", "Adresse", 12, 68);
            this.Placer(this._TabClient, this._Txt_DO_CP = new System.Windows.Forms.TextBox(), "Txt_DO_CP", "Code postal", 12, 96);
            this.Placer(this._TabClient, this._Txt_Prop_Contact = new System.Windows.Forms.TextBox(), "Txt_Prop_Contact", "Propriétaire", 500, 12);
            this.Placer(this._TabClient, this._Txt_Prop_Adresse = new System.Windows.Forms.TextBox(), "Txt_Prop_Adresse", "Adresse", 500, 40);
            this.Placer(this._TabClient, this._Txt_Prop_CP = new System.Windows.Forms.TextBox(), "Txt_Prop_CP", "Code postal", 500, 68);
            this.Placer(this._TabClient, this._Txt_Prop_Ville = new System.Windows.Forms.ComboBox(), "Txt_Prop_Ville", "Ville", 500, 96);
            this.Placer(this._TabClient, this._Txt_Prop_Tel = new System.Windows.Forms.TextBox(), "Txt_Prop_Tel", "Téléphone", 500, 124);
            this.Placer(this._TabClient, this._Txt_Prop_Mail = new System.Windows.Forms.TextBox(), "Txt_Prop_Mail", "Mail", 500, 152);
            this.Placer(this._TabImmeuble, this._Txt_bien_Adresse = new System.Windows.Forms.TextBox(), "Txt_bien_Adresse", "Adresse", 12, 12);
            this.Placer(this._TabImmeuble, this._Txt_bien_CP = new System.Windows.Forms.TextBox(), "Txt_bien_CP", "Code postal", 12, 40);
            this.Placer(this._TabImmeuble, this._Txt_bien_Ville = new System.Windows.Forms.ComboBox(), "Txt_bien_Ville", "Ville", 12, 68);
            this.Placer(this._TabImmeuble, this._Txt_cadastre = new System.Windows.Forms.TextBox(), "Txt_cadastre", "Cadastre", 12, 96);
            this._Btn_enregistrer.Name = "Btn_enregistrer";
            this._Btn_enregistrer.Text = "Enregistrer";
            this._Btn_enregistrer.Dock = DockStyle.Bottom;
            this._Btn_enregistrer.Size = new Size(120, 28);
            this._Btn_enregistrer.Click += new System.EventHandler(this.Btn_enregistrer_Click);
            //
            // VTabControl_Principale
            //
            this._VTabControl_Principale.Name = "VTabControl_Principale";
            this._VTabControl_Principale.Dock = DockStyle.Fill;
            this._VTabControl_Principale.TabPages.Add(this._TabClient);
            this._VTabControl_Principale.TabPages.Add(this._TabDestinataires);
            this._VTabControl_Principale.TabPages.Add(this._TabImmeuble);
            this._VTabControl_Principale.TabPages.Add(this._TabPlanification);
            this._VTabControl_Principale.TabPages.Add(this._TabFacturation);
            this._VTabControl_Principale.TabPages.Add(this._TabNotes);
            this._VTabControl_Principale.SelectedIndexChanged += new System.EventHandler(this.VTabControl_Principale_SelectedIndexChanged);
            this._TabClient.Name = "TabClient";
            this._TabClient.Text = "Client";
            this._TabDestinataires.Name = "TabDestinataires";
            this._TabDestinataires.Text = "Destinataires";
            this._TabImmeuble.Name = "TabImmeuble";
            this._TabImmeuble.Text = "Immeuble";
            this._TabPlanification.Name = "TabPlanification";
            this._TabPlanification.Text = "Planification";
            this._TabFacturation.Name = "TabFacturation";
            this._TabFacturation.Text = "Facturation";
            this._TabNotes.Name = "TabNotes";
            this._TabNotes.Text = "Notes";
            //
            // TabPlanification: dossier number and operators
            //
            this._Label32.Name = "Label32";
            this._Label32.Text = "N° dossier";
            this._Label32.Location = new Point(12, 15);
            this._Label32.Size = new Size(100, 20);
            this._Txt_num_dossier.Name = "Txt_num_dossier";
            this._Txt_num_dossier.Location = new Point(120, 12);
            this._Txt_num_dossier.Size = new Size(200, 20);
            this._Lbl_nom_operateur.Name = "Lbl_nom_operateur";
            this._Lbl_nom_operateur.Text = "Opérateur";
            this._Lbl_nom_operateur.Location = new Point(12, 45);
            this._Lbl_nom_operateur.Size = new Size(100, 20);
            this._Cmb_nom_operateur.Name = "Cmb_nom_operateur";
            this._Cmb_nom_operateur.Location = new Point(120, 42);
            this._Cmb_nom_operateur.Size = new Size(400, 21);
            this._Btn_Multi_operateurs.Name = "Btn_Multi_operateurs";
            this._Btn_Multi_operateurs.Text = "...";
            this._Btn_Multi_operateurs.Location = new Point(525, 41);
            this._Btn_Multi_operateurs.Size = new Size(30, 23);
            this._Btn_Multi_operateurs.Click += new System.EventHandler(this.Btn_Multi_operateurs_Click);
            this._TabPlanification.SurfaceArea.Controls.AddRange(new Control[] { this._Label32, this._Txt_num_dossier, this._Lbl_nom_operateur, this._Cmb_nom_operateur, this._Btn_Multi_operateurs });
            //
            // TabFacturation: invoice lines, payments, totals
            //
            this._DTGV_Facturation_no.Name = "DTGV_Facturation_no";
            this._DTGV_Facturation_no.HeaderText = "No";
            this._DTGV_Facturation_Numfacture.Name = "DTGV_Facturation_Numfacture";
            this._DTGV_Facturation_Numfacture.HeaderText = "N° facture";
            this._DTGV_Facturation_RéfCommande.Name = "DTGV_Facturation_RéfCommande";
            this._DTGV_Facturation_RéfCommande.HeaderText = "Réf. commande";
            this._DTGV_Facturation_Produit.Name = "DTGV_Facturation_Produit";
            this._DTGV_Facturation_Produit.HeaderText = "Produit";
            this._DTGV_Facturation_Nomproduit.Name = "DTGV_Facturation_Nomproduit";
            this._DTGV_Facturation_Nomproduit.HeaderText = "Nom produit";
            this._DTGV_Facturation_PrixUnitaireTTC.Name = "DTGV_Facturation_PrixUnitaireTTC";
            this._DTGV_Facturation_PrixUnitaireTTC.HeaderText = "Prix unitaire TTC";
            this._DTGV_Facturation_PrixUnitaireTTC.ReadOnly = true;
            this._DTGV_Facturation_PrixUnitaireHT.Name = "DTGV_Facturation_PrixUnitaireHT";
            this._DTGV_Facturation_PrixUnitaireHT.HeaderText = "Prix unitaire HT";
            this._DTGV_Facturation_TauxTVA.Name = "DTGV_Facturation_TauxTVA";
            this._DTGV_Facturation_TauxTVA.HeaderText = "Taux TVA";
            this._DTGV_Facturation_Quantité.Name = "DTGV_Facturation_Quantité";
            this._DTGV_Facturation_Quantité.HeaderText = "Quantité";
            this._DTGV_Facturation_Remise.Name = "DTGV_Facturation_Remise";
            this._DTGV_Facturation_Remise.HeaderText = "Remise %";
            this._DTGV_Facturation_TotalHT.Name = "DTGV_Facturation_TotalHT";
            this._DTGV_Facturation_TotalHT.HeaderText = "Total HT";
            this._DTGV_Facturation_TotalHT.ReadOnly = true;
            this._DTGV_Facturation_TVA.Name = "DTGV_Facturation_TVA";
            this._DTGV_Facturation_TVA.HeaderText = "TVA";
            this._DTGV_Facturation_TVA.ReadOnly = true;
            this._DTGV_Facturation_TotalTTC.Name = "DTGV_Facturation_TotalTTC";
            this._DTGV_Facturation_TotalTTC.HeaderText = "Total TTC";
            this._DTGV_Facturation_TotalTTC.ReadOnly = true;
            this._DTGV_Facturation_Idfacturation.Name = "DTGV_Facturation_Idfacturation";
            this._DTGV_Facturation_Idfacturation.HeaderText = "Id facturation";
            this._DTGV_Facturation_Idfacturation.Visible = false;
            this._DTGV_Facturation.Name = "DTGV_Facturation";
            this._DTGV_Facturation.AllowUserToAddRows = false;
            this._DTGV_Facturation.Location = new Point(12, 12);
            this._DTGV_Facturation.Size = new Size(900, 200);
            this._DTGV_Facturation.Columns.AddRange(new DataGridViewColumn[] { this._DTGV_Facturation_no, this._DTGV_Facturation_Numfacture, this._DTGV_Facturation_RéfCommande, this._DTGV_Facturation_Produit, this._DTGV_Facturation_Nomproduit, this._DTGV_Facturation_PrixUnitaireTTC, this._DTGV_Facturation_PrixUnitaireHT, this._DTGV_Facturation_TauxTVA, this._DTGV_Facturation_Quantité, this._DTGV_Facturation_Remise, this._DTGV_Facturation_TotalHT, this._DTGV_Facturation_TVA, this._DTGV_Facturation_TotalTTC, this._DTGV_Facturation_Idfacturation });
            this._DTGV_Facturation.CellValueChanged += new DataGridViewCellEventHandler(this.DTGV_CellValueChanged);
            this._Btn_composant_ajouter.Name = "Btn_composant_ajouter";
            this._Btn_composant_ajouter.Text = "Ajouter";
            this._Btn_composant_ajouter.Location = new Point(920, 12);
            this._Btn_composant_ajouter.Size = new Size(90, 23);
            this._Btn_composant_ajouter.Click += new System.EventHandler(this.Btn_composant_ajouter_Click);
            this._Btn_composant_effacer.Name = "Btn_composant_effacer";
            this._Btn_composant_effacer.Text = "Effacer";
            this._Btn_composant_effacer.Location = new Point(920, 41);
            this._Btn_composant_effacer.Size = new Size(90, 23);
            this._Btn_composant_effacer.Click += new System.EventHandler(this.Btn_composant_effacer_Click);
            this._Btn_composant_crer_remise.Name = "Btn_composant_crer_remise";
            this._Btn_composant_crer_remise.Text = "Remise";
            this._Btn_composant_crer_remise.Location = new Point(920, 70);
            this._Btn_composant_crer_remise.Size = new Size(90, 23);
            this._Btn_composant_crer_remise.Click += new System.EventHandler(this.Btn_composant_crer_remise_Click);
            this._DTGV_Paiement_No.Name = "DTGV_Paiement_No";
            this._DTGV_Paiement_No.HeaderText = "No";
            this._DTGV_Paiement_Datepaiement.Name = "DTGV_Paiement_Datepaiement";
            this._DTGV_Paiement_Datepaiement.HeaderText = "Date paiement";
            this._DTGV_Paiement_TypePaiement.Name = "DTGV_Paiement_TypePaiement";
            this._DTGV_Paiement_TypePaiement.HeaderText = "Type paiement";
            this._DTGV_Paiement_Quantitepayee.Name = "DTGV_Paiement_Quantitepayee";
            this._DTGV_Paiement_Quantitepayee.HeaderText = "Montant payé";
            this._DTGV_Paiement_RéfPaiement.Name = "DTGV_Paiement_RéfPaiement";
            this._DTGV_Paiement_RéfPaiement.HeaderText = "Réf. paiement";
            this._DTGV_Paiement_RéfCommande.Name = "DTGV_Paiement_RéfCommande";
            this._DTGV_Paiement_RéfCommande.HeaderText = "Réf. commande";
            this._DTGV_Paiement_Idfacturation.Name = "DTGV_Paiement_Idfacturation";
            this._DTGV_Paiement_Idfacturation.HeaderText = "Id facturation";
            this._DTGV_Paiement_Idfacturation.Visible = false;
            this._DTGV_Paiement.Name = "DTGV_Paiement";
            this._DTGV_Paiement.AllowUserToAddRows = false;
            this._DTGV_Paiement.Location = new Point(12, 220);
            this._DTGV_Paiement.Size = new Size(900, 150);
            this._DTGV_Paiement.Columns.AddRange(new DataGridViewColumn[] { this._DTGV_Paiement_No, this._DTGV_Paiement_Datepaiement, this._DTGV_Paiement_TypePaiement, this._DTGV_Paiement_Quantitepayee, this._DTGV_Paiement_RéfPaiement, this._DTGV_Paiement_RéfCommande, this._DTGV_Paiement_Idfacturation });
            this._DTGV_Paiement.CellValueChanged += new DataGridViewCellEventHandler(this.DTGV_CellValueChanged);
            this._DTGV_Paiement.CellDoubleClick += new DataGridViewCellEventHandler(this.DTGV_Paiement_CellDoubleClick);
            this._Btn_paiement_ajouter.Name = "Btn_paiement_ajouter";
            this._Btn_paiement_ajouter.Text = "Ajouter";
            this._Btn_paiement_ajouter.Location = new Point(920, 220);
            this._Btn_paiement_ajouter.Size = new Size(90, 23);
            this._Btn_paiement_ajouter.Click += new System.EventHandler(this.Btn_paiement_ajouter_Click);
            this._Btn_paiement_effacer.Name = "Btn_paiement_effacer";
            this._Btn_paiement_effacer.Text = "Effacer";
            this._Btn_paiement_effacer.Location = new Point(920, 249);
            this._Btn_paiement_effacer.Size = new Size(90, 23);
            this._Btn_paiement_effacer.Click += new System.EventHandler(this.Btn_paiement_effacer_Click);
            this._Txt_CA_HT.Name = "Txt_CA_HT";
            this._Txt_CA_HT.ReadOnly = true;
            this._Txt_CA_HT.Location = new Point(12, 380);
            this._Txt_CA_TVA.Name = "Txt_CA_TVA";
            this._Txt_CA_TVA.ReadOnly = true;
            this._Txt_CA_TVA.Location = new Point(130, 380);
            this._Txt_CA_TTC.Name = "Txt_CA_TTC";
            this._Txt_CA_TTC.ReadOnly = true;
            this._Txt_CA_TTC.Location = new Point(250, 380);
            this._Txt_CA_paye.Name = "Txt_CA_paye";
            this._Txt_CA_paye.ReadOnly = true;
            this._Txt_CA_paye.Location = new Point(370, 380);
            this._Txt_restant_a_payer.Name = "Txt_restant_a_payer";
            this._Txt_restant_a_payer.ReadOnly = true;
            this._Txt_restant_a_payer.Location = new Point(490, 380);
            this._TabFacturation.SurfaceArea.Controls.AddRange(new Control[] { this._DTGV_Facturation, this._Btn_composant_ajouter, this._Btn_composant_effacer, this._Btn_composant_crer_remise, this._DTGV_Paiement, this._Btn_paiement_ajouter, this._Btn_paiement_effacer, this._Txt_CA_HT, this._Txt_CA_TVA, this._Txt_CA_TTC, this._Txt_CA_paye, this._Txt_restant_a_payer });
            //
            // TabNotes
            //
            this._Txt_Notes_libres.Name = "Txt_Notes_libres";
            this._Txt_Notes_libres.Multiline = true;
            this._Txt_Notes_libres.Dock = DockStyle.Fill;
            this._TabNotes.SurfaceArea.Controls.Add(this._Txt_Notes_libres);
            //
            // Frm_Ordre_de_Mission
            //
            this.ClientSize = new Size(1030, 490);
            this.Controls.Add(this._VTabControl_Principale);
            this.Controls.Add(this._Btn_enregistrer);
            this.Name = "Frm_Ordre_de_Mission";
            this.Text = "Ordre de mission";
            this.ResumeLayout(false);
        }

        /// <summary>A field of the dossier on a tab, with its label on its left.</summary>
        private void Placer(vTabPage onglet, Control champ, string nom, string libelle, int x, int y)
        {
            champ.Name = nom;
            champ.Location = new Point(x + 110, y);
            champ.Size = new Size(330, 20);
            onglet.SurfaceArea.Controls.Add(new System.Windows.Forms.Label { Text = libelle, Location = new Point(x, y + 3), Size = new Size(105, 20) });
            onglet.SurfaceArea.Controls.Add(champ);
        }
    }
}
