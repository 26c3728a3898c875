#pragma warning disable CS0067, CS0168, CS0169, CS0219, CS0414, CS1572, CS0108, CS0109, CS1998, CS0472, CS1717, CS8019, CS0628
namespace Torlavo.mDPE
{
    using System.Collections;
    using System.Collections.Generic;
    using System.Runtime.CompilerServices;
    using System.Windows.Forms;
    using System.Windows.Forms.DataVisualization.Charting;
    using Microsoft.VisualBasic.CompilerServices;
    using VIBlend.WinForms.Controls;
    using Torlavo.Control_Vblend;
    using Torlavo.Fonction_Communes;

    [DesignerGenerated()]
    internal partial class FrameDPE : Form
    {
        /// <summary>
        /// Internal, so any type in the same assembly can read or set this flag, unlike the private
        /// flags below. It starts false and only changes when code assigns it.
        /// </summary>
        internal bool formLoaded = false;
        /// <summary>
        /// Internal like formLoaded and also starting false. Any class in the assembly can set it,
        /// so its value at a given moment depends on callers outside this class as well.
        /// </summary>
        internal bool Chargement_du_dossier_en_cours = false;
        /// <summary>
        /// Private, so only FrameDPE itself can change it. It starts false, and the C# default for
        /// bool would give the same value without the initializer.
        /// </summary>
        private bool Calcul_en_cours = false;
        /// <summary>
        /// Private flag that starts false. Because the field is not volatile and carries no lock,
        /// it is only reliable when read and written on the same thread.
        /// </summary>
        private bool Modif_ERE_en_cours = false;

        /// <summary>
        /// Internal flag that starts false, so other types in the assembly can read or set it.
        /// </summary>
        internal bool Outil_cumul_des_reco_en_cours = false;

        /// <summary>
        /// Declared with no access modifier, so C# makes it private. It has no initializer and
        /// stays null until assigned, and any member access before then throws
        /// NullReferenceException.
        /// </summary>
        Ctrl_Panel_acreditation ctrl_acreditation;
        /// <summary>
        /// Private by default and null until assigned, the same as ctrl_acreditation. Any member
        /// access before assignment throws NullReferenceException.
        /// </summary>
        Ctrl_Panel_methode ctrl_methode;
        /// <summary>
        /// A Windows Forms ContextMenuStrip, private by default. It stays null until assigned, so
        /// it must be created before it is attached to a control or shown.
        /// </summary>
        ContextMenuStrip MenuPrive;
        /// <summary>
        /// Internal flag, so the leading underscore does not limit who can reach it: any type in
        /// the assembly can set it. It starts false.
        /// </summary>
        internal bool _Mode_ademe_DEV = false;
        /// <summary>
        /// The only public field in this class, so code outside the assembly can also read and
        /// write it when it holds a FrameDPE reference. It starts false.
        /// </summary>
        public bool Mode_Visuel_ERE = false;
        internal bool Mode_Calcul_Complet_avant_enregistrement = false; // pour l'actualisation
        /// <summary>
        /// Private by default. It starts false and holds that value until code in this class
        /// assigns it.
        /// </summary>
        bool Mode_Visuel_Miravo_mis_en_place_au_moins_une_fois = false;

        /// <summary>
        /// A string field with no initializer, so it starts null rather than empty. Code that calls
        /// methods on it, such as Length or Trim, before it is assigned throws
        /// NullReferenceException.
        /// </summary>
        internal string nom_du_cas_test;
        /// <summary>
        /// This field and the eight after it are internal strings with no initializer, so all nine
        /// start null. Concatenating one of them with + treats null as empty, but calling an
        /// instance method on it throws until a value is stored.
        /// </summary>
        internal string commentaires_Ouvtrants;
        internal string commentaires_Ponts;
        internal string commentaires_Planchers;
        internal string commentaires_Plafonds;
        internal string commentaires_Murs;
        internal string commentaires_ENRs;
        internal string commentaires_ECSs;
        internal string commentaires_Clims;
        internal string commentaires_Chauffages;
        /// <summary>
        /// Set to null explicitly, unlike the recommendation lists below, which are created up
        /// front. Code must create or assign a list here before it adds to it or enumerates it.
        /// </summary>
        internal List<C_Modeles> listes_appartements_a_imprimer = null;

        /// <summary>
        /// Internal reference that is null until assigned. Anything reading it before a value is
        /// stored sees null.
        /// </summary>
        internal C_Modeles_DPE Appartement_en_cours_de_traitement;
        /// <summary>
        /// Internal reference with no initializer, so it starts null and stays null until assigned.
        /// </summary>
        internal C_DPE_Zones_homogenes Dernier_appartement_ouvert;
        /// <summary>
        /// Created empty when the form is constructed, so it is never null unless reassigned.
        /// List&lt;T&gt; keeps insertion order and allows duplicates and null items, so adding the
        /// same object twice yields two entries.
        /// </summary>
        List<C_DPE_Amerioration> dt_recommandations_perso = new List<C_DPE_Amerioration>();
        /// <summary>
        /// A separate List instance from dt_recommandations_perso. Clearing or changing one of
        /// these four lists leaves the other three untouched, although they may hold references to
        /// the same item objects.
        /// </summary>
        List<C_DPE_Amerioration> dt_recommandations_ADEME = new List<C_DPE_Amerioration>();
        /// <summary>
        /// Created empty like the two lists above. Because the field is not readonly, it can be
        /// replaced by a new list, and any code still holding the previous instance keeps seeing
        /// the old contents.
        /// </summary>
        List<C_DPE_Amerioration> dt_recommandations_perso_total = new List<C_DPE_Amerioration>();
        /// <summary>
        /// The fourth recommendation list, also created empty at construction and not readonly.
        /// </summary>
        List<C_DPE_Amerioration> dt_recommandations_ADEME_total = new List<C_DPE_Amerioration>();
        /// <summary>
        /// Private list created empty at construction. It holds
        /// C_listes_des_recommandations_possibles items and is never null unless reassigned.
        /// </summary>
        private List<C_listes_des_recommandations_possibles> Recommandations_Automatiques_possibles = new List<C_listes_des_recommandations_possibles>();
        /// <summary>
        /// A non-generic SortedList from System.Collections, created empty. Keys stay ordered by
        /// their comparison, and Add with a key already present throws ArgumentException while the
        /// indexer setter overwrites the existing value. A null key throws ArgumentNullException,
        /// and mixing key types that cannot be compared makes inserts throw.
        /// </summary>
        internal SortedList valeur_cochee_DTGV_resultats = new SortedList();


        //***********************
        //Variables de résultats :
        //***********************
        internal double DPE_Quantite_energier_renouvellable;
        /// <summary>
        /// Internal string that starts null, so comparisons with == are safe but calling methods on
        /// it before assignment throws.
        /// </summary>
        internal string methode_calcul;
        /// <summary>
        /// This bool and the three after it have no initializer and start false by the C# default,
        /// which is the same value the flags above set explicitly.
        /// </summary>
        internal bool methode_facture;
        internal bool methode_facture_chauffage;
        internal bool methode_facture_ecs;
        internal bool methode_facture_clim;
        /// <summary>
        /// Starts as an empty string rather than null, so string methods can be called on it before
        /// any other value is assigned.
        /// </summary>
        internal string dpe_vierge = "";
        /// <summary>
        /// Private by default and starts at 0. If it is used as a divisor before being set, double
        /// division gives Infinity or NaN instead of throwing.
        /// </summary>
        double Valeur_Energie_base = 0;
        /// <summary>
        /// Private double that starts at 0, like Valeur_Energie_base, with the same division
        /// behaviour before it is set.
        /// </summary>
        double Valeur_CO2_base = 0;
        /// <summary>
        /// Private by default, with the leading underscore as its only marker. It starts false.
        /// </summary>
        bool _Mode_Sauvegarde = false;
        /// <summary>
        /// Starts at 1, not at the int default of 0, so a first comparison with 1 matches before
        /// any assignment.
        /// </summary>
        int LastGroupe_info_supp_tertiaire_bring_to_front = 1;
        /// <summary>
        /// This field and the seven after it hold one instance each of Frame01Fenetre through
        /// Frame08Ecs. All eight are private and start null, so each one must be created before use
        /// and can be reused afterwards from the same field.
        /// </summary>
        private Frame01Fenetre _Frame01Fenetre;
        private Frame02Porte _Frame02Porte;
        private Frame03Mur _Frame03Mur;
        private Frame04Pont _Frame04Pont;
        private Frame05Plafond _Frame05Plafond;
        private Frame06Plancher _Frame06Plancher;
        private Frame07Chauffage _Frame07Chauffage;
        private Frame08Ecs _Frame08Ecs;
        /// <summary>
        /// Written with the full System.ComponentModel namespace because that namespace is not
        /// among this file's using directives. It starts null.
        /// </summary>
        private System.ComponentModel.IContainer components;
        /// <summary>
        /// AccessedThroughProperty, from System.Runtime.CompilerServices, records the name of the
        /// property that accesses this field. Here and in every attributed field below, that name
        /// is the field name without its single leading underscore.
        /// </summary>
        [AccessedThroughProperty("IDDataGridViewTextBoxColumn")]
        private DataGridViewTextBoxColumn _IDDataGridViewTextBoxColumn;
        /// <summary>
        /// vTabPage, vTabControl, vButton and vGroupBox come from the VIBlend.WinForms.Controls
        /// namespace imported above, while the Label, TextBox and grid fields use the standard
        /// Windows Forms types.
        /// </summary>
        [AccessedThroughProperty("VTab_autres_info")]
        private vTabPage _VTab_autres_info;
        [AccessedThroughProperty("VTabPageResultDetail")]
        private vTabPage _VTabPageResultDetail;
        [AccessedThroughProperty("VTabPageRecommandations")]
        private vTabPage _VTabPageRecommandations;
        [AccessedThroughProperty("VTabPageParamBati")]
        private vTabPage _VTabPageParamBati;
        [AccessedThroughProperty("VTabPageGestion")]
        private vTabPage _VTabPageGestion;
        /// <summary>
        /// A VIBlend vTabControl. The vTabPage fields declared around it are separate controls, and
        /// nothing in these declarations fixes which tab control a page sits in.
        /// </summary>
        [AccessedThroughProperty("VtabCtrlDpe")]
        private vTabControl _VtabCtrlDpe;
        [AccessedThroughProperty("VTabResultats")]
        private vTabControl _VTabResultats;
        [AccessedThroughProperty("VTabResultatsPageEtiquettes")]
        private vTabPage _VTabResultatsPageEtiquettes;
        /// <summary>
        /// A Windows Forms PictureBox. It stays null until assigned, as does every attributed
        /// control field here, since none of them has an initializer.
        /// </summary>
        [AccessedThroughProperty("PictureEnergie_resume")]
        private PictureBox _PictureEnergie_resume;
        [AccessedThroughProperty("PictureCO2_resume")]
        private PictureBox _PictureCO2_resume;
        [AccessedThroughProperty("VTabResultatsPageResultats")]
        private vTabPage _VTabResultatsPageResultats;
        /// <summary>
        /// The first vButton field. Like the other control fields it is private, so code outside
        /// this class reaches it only through the property named in its attribute.
        /// </summary>
        [AccessedThroughProperty("BtnToutRevalider")]
        private vButton _BtnToutRevalider;
        [AccessedThroughProperty("Grp_detail_structure")]
        private GroupBox _Grp_detail_structure;
        [AccessedThroughProperty("Grp_composants_batiment")]
        private GroupBox _Grp_composants_batiment;
        [AccessedThroughProperty("Groupe_info_supp_habitation")]
        private GroupBox _Groupe_info_supp_habitation;
        /// <summary>
        /// A Windows Forms DataGridView. Its column fields, typed DataGridViewTextBoxColumn,
        /// DataGridViewImageColumn, DataGridViewCheckBoxColumn and DataGridViewButtonColumn, are
        /// declared separately further down.
        /// </summary>
        [AccessedThroughProperty("DTGVComposantDPE")]
        private DataGridView _DTGVComposantDPE;
        [AccessedThroughProperty("DTGVComposantDPE_Reco")]
        private DataGridView _DTGVComposantDPE_Reco;
        [AccessedThroughProperty("VTabResultats_Detailes")]
        private vTabControl _VTabResultats_Detailes;
        [AccessedThroughProperty("VTab_result_details_chiffre")]
        private vTabPage _VTab_result_details_chiffre;
        [AccessedThroughProperty("VTab_result_details_vue_chiffre")]
        private vTabPage _VTab_result_details_vue_chiffre;
        [AccessedThroughProperty("VTab_result_details_vue_synthese")]
        private vTabPage _VTab_result_details_vue_synthese;
        [AccessedThroughProperty("Picture_Perfo_Maison")]
        private PictureBox _Picture_Perfo_Maison;
        [AccessedThroughProperty("Radio_Picture_Perfo_Maison_Schema_fond_bleu")]
        private RadioButton _Radio_Picture_Perfo_Maison_Schema_fond_bleu;
        [AccessedThroughProperty("Radio_Picture_Perfo_Maison_Auto")]
        private RadioButton _Radio_Picture_Perfo_Maison_Auto;
        [AccessedThroughProperty("Label7")]
        private Label _Label7;
        [AccessedThroughProperty("Label9")]
        private Label _Label9;
        [AccessedThroughProperty("Label12")]
        private Label _Label12;
        [AccessedThroughProperty("Label14")]
        private Label _Label14;
        [AccessedThroughProperty("Label13")]
        private Label _Label13;
        [AccessedThroughProperty("Label15")]
        private Label _Label15;
        [AccessedThroughProperty("Label16")]
        private Label _Label16;
        [AccessedThroughProperty("Panel_acreditation")]
        private Panel _Panel_acreditation;
        [AccessedThroughProperty("Panel_parametres")]
        private Panel _Panel_parametres;
        [AccessedThroughProperty("PictureCO2")]
        private PictureBox _PictureCO2;
        [AccessedThroughProperty("PictureEnergie")]
        private PictureBox _PictureEnergie;
        [AccessedThroughProperty("btn_demarer_reperage")]
        private vButton _btn_demarer_reperage;
        [AccessedThroughProperty("gbEnv")]
        private GroupBox _gbEnv;
        /// <summary>
        /// A Windows Forms ComboBox. SelectedIndex is -1 when nothing is selected, and SelectedItem
        /// is then null, so reading the selection needs that case handled.
        /// </summary>
        [AccessedThroughProperty("Cmb_Type_Transaction")]
        private ComboBox _Cmb_Type_Transaction;
        [AccessedThroughProperty("Cmb_Type_Batiment")]
        private ComboBox _Cmb_Type_Batiment;
        [AccessedThroughProperty("lbl_type_dpe")]
        private Label _lbl_type_dpe;
        [AccessedThroughProperty("lblDpeAide")]
        private Label _lblDpeAide;
        [AccessedThroughProperty("Label2")]
        private Label _Label2;
        [AccessedThroughProperty("Label3")]
        private Label _Label3;
        [AccessedThroughProperty("Label4")]
        private Label _Label4;
        [AccessedThroughProperty("CmbDepartement")]
        private ComboBox _CmbDepartement;
        [AccessedThroughProperty("Button1")]
        private vButton _Button1;
        [AccessedThroughProperty("Btn_Panel_methode")]
        private vButton _Btn_Panel_methode;
        [AccessedThroughProperty("cbLogementRepresentatif")]
        private CheckBox _cbLogementRepresentatif;
        [AccessedThroughProperty("BtnAcreditationEtalonnage")]
        private vButton _BtnAcreditationEtalonnage;
        [AccessedThroughProperty("lbl_HSP")]
        private Label _lbl_HSP;
        [AccessedThroughProperty("lbl_surface_habitable")]
        private Label _lbl_surface_habitable;
        /// <summary>
        /// A Windows Forms TextBox. Its Text is a string, so numeric use needs a parse step that
        /// can fail on empty or non-numeric input.
        /// </summary>
        [AccessedThroughProperty("TxtHauteurMoyenSousPlafond")]
        private TextBox _TxtHauteurMoyenSousPlafond;
        [AccessedThroughProperty("TxtSurfaceHabitable")]
        private TextBox _TxtSurfaceHabitable;
        [AccessedThroughProperty("BtnHauteurMyenneSousPlafond")]
        private vButton _BtnHauteurMyenneSousPlafond;
        [AccessedThroughProperty("BtnImporMesurSurfaceCarez")]
        private vButton _BtnImporMesurSurfaceCarez;
        [AccessedThroughProperty("Groupe_info_supp_tertiaire")]
        private GroupBox _Groupe_info_supp_tertiaire;
        [AccessedThroughProperty("Lbl_Tertiaire_Surface2")]
        private Label _Lbl_Tertiaire_Surface2;
        [AccessedThroughProperty("Txt_tertiaire_Surface2")]
        private TextBox _Txt_tertiaire_Surface2;
        /// <summary>
        /// RadioButton controls placed in the same container act as a group, so checking one
        /// unchecks the others in that container.
        /// </summary>
        [AccessedThroughProperty("Chk_tertiaire_facture_energie")]
        private RadioButton _Chk_tertiaire_facture_energie;
        [AccessedThroughProperty("Chk_tertiaire_facture_utilisation")]
        private RadioButton _Chk_tertiaire_facture_utilisation;
        /// <summary>
        /// A CheckBox, unlike the RadioButton fields above, changes state independently of its
        /// neighbours.
        /// </summary>
        [AccessedThroughProperty("Chk_tertiaire_batiment_partie")]
        private CheckBox _Chk_tertiaire_batiment_partie;
        [AccessedThroughProperty("Chk_tertiaire_batiment_entier")]
        private CheckBox _Chk_tertiaire_batiment_entier;
        [AccessedThroughProperty("Txt_tertiaire_batiment_partie")]
        private TextBox _Txt_tertiaire_batiment_partie;
        [AccessedThroughProperty("Btn_Constatations_ajouter")]
        private vButton _Btn_Constatations_ajouter;
        [AccessedThroughProperty("TxtConstatations_diverses")]
        private TextBox _TxtConstatations_diverses;
        [AccessedThroughProperty("Label19")]
        private Label _Label19;
        [AccessedThroughProperty("Btn_Constatations_effacer")]
        private vButton _Btn_Constatations_effacer;
        [AccessedThroughProperty("Btn_Constatations_Sauver")]
        private vButton _Btn_Constatations_Sauver;
        [AccessedThroughProperty("DTGV_resultats_Details_synthese")]
        private DataGridView _DTGV_resultats_Details_synthese;
        [AccessedThroughProperty("VTabControl_type_reco")]
        private vTabControl _VTabControl_type_reco;
        [AccessedThroughProperty("VTabControl_type_Page_reco_perso")]
        private vTabPage _VTabControl_type_Page_reco_perso;
        [AccessedThroughProperty("VTabControl_type_Page_reco_perso_p1")]
        private vTabPage _VTabControl_type_Page_reco_perso_p1;
        [AccessedThroughProperty("VTabControl_type_Page_reco_perso_p2")]
        private vTabPage _VTabControl_type_Page_reco_perso_p2;
        [AccessedThroughProperty("VTabControl_type_Page_reco_perso_p3")]
        private vTabPage _VTabControl_type_Page_reco_perso_p3;
        [AccessedThroughProperty("VTabControl_type_Page_reco_adem")]
        private vTabPage _VTabControl_type_Page_reco_adem;
        [AccessedThroughProperty("VTabControl_type_Page_liste")]
        private vTabPage _VTabControl_type_Page_liste;
        [AccessedThroughProperty("Btn_Enregistrer_cas_test")]
        private vButton _Btn_Enregistrer_cas_test;
        [AccessedThroughProperty("DTGV_resultats_Details")]
        private DataGridView _DTGV_resultats_Details;
        [AccessedThroughProperty("DTGV_resultats_Details_synthese_plus")]
        private DataGridView _DTGV_resultats_Details_synthese_plus;
        [AccessedThroughProperty("VTab_result_details_complets")]
        private vTabPage _VTab_result_details_complets;
        [AccessedThroughProperty("btn_DTGV_resultats_actu")]
        private vButton _btn_DTGV_resultats_actu;
        [AccessedThroughProperty("DTGV_resultats")]
        private DataGridView _DTGV_resultats;
        [AccessedThroughProperty("Cmb_Nb_niveau")]
        private ComboBox _Cmb_Nb_niveau;
        [AccessedThroughProperty("Cmb_Nb_appartement")]
        private ComboBox _Cmb_Nb_appartement;
        [AccessedThroughProperty("Cmb_DPE_Config_Clim")]
        private ComboBox _Cmb_DPE_Config_Clim;
        [AccessedThroughProperty("Cmb_DPE_Config_ECS")]
        private ComboBox _Cmb_DPE_Config_ECS;
        [AccessedThroughProperty("Cmb_DPE_Config_CH")]
        private ComboBox _Cmb_DPE_Config_CH;
        [AccessedThroughProperty("btnFacture")]
        private vButton _btnFacture;
        [AccessedThroughProperty("btnClim")]
        private vButton _btnClim;
        [AccessedThroughProperty("btnEnr")]
        private vButton _btnEnr;
        [AccessedThroughProperty("btnEcs")]
        private vButton _btnEcs;
        [AccessedThroughProperty("btnChauffage")]
        private vButton _btnChauffage;
        [AccessedThroughProperty("btnPlancher")]
        private vButton _btnPlancher;
        [AccessedThroughProperty("btnPlafond")]
        private vButton _btnPlafond;
        [AccessedThroughProperty("btnPont")]
        private vButton _btnPont;
        [AccessedThroughProperty("btnMur")]
        private vButton _btnMur;
        [AccessedThroughProperty("btnPorte")]
        private vButton _btnPorte;
        [AccessedThroughProperty("btnFenetre")]
        private vButton _btnFenetre;
        /// <summary>
        /// A Windows Forms ImageList. Images stored in it are reached by index or key, and an index
        /// beyond the stored count fails.
        /// </summary>
        [AccessedThroughProperty("ImageList_composants")]
        private ImageList _ImageList_composants;
        [AccessedThroughProperty("btnFacture_reco")]
        private vButton _btnFacture_reco;
        [AccessedThroughProperty("btnClim_reco")]
        private vButton _btnClim_reco;
        [AccessedThroughProperty("btnEnr_reco")]
        private vButton _btnEnr_reco;
        [AccessedThroughProperty("btnEcs_reco")]
        private vButton _btnEcs_reco;
        [AccessedThroughProperty("btnChauffage_reco")]
        private vButton _btnChauffage_reco;
        [AccessedThroughProperty("btnPlancher_reco")]
        private vButton _btnPlancher_reco;
        [AccessedThroughProperty("btnPlafond_reco")]
        private vButton _btnPlafond_reco;
        [AccessedThroughProperty("btnPont_reco")]
        private vButton _btnPont_reco;
        [AccessedThroughProperty("btnMur_reco")]
        private vButton _btnMur_reco;
        [AccessedThroughProperty("btnPorte_reco")]
        private vButton _btnPorte_reco;
        [AccessedThroughProperty("btnFenetre_reco")]
        private vButton _btnFenetre_reco;
        [AccessedThroughProperty("PictureEnergie_resume_reco")]
        private PictureBox _PictureEnergie_resume_reco;
        [AccessedThroughProperty("PictureCO2_resume_reco")]
        private PictureBox _PictureCO2_resume_reco;
        [AccessedThroughProperty("Label20")]
        private Label _Label20;
        [AccessedThroughProperty("btn_reco_perso_p1_p2")]
        private vButton _btn_reco_perso_p1_p2;
        [AccessedThroughProperty("Label21")]
        private Label _Label21;
        [AccessedThroughProperty("VTabResultats_Reco")]
        private vTabControl _VTabResultats_Reco;
        [AccessedThroughProperty("VTabResultats_Reco_Energie")]
        private vTabPage _VTabResultats_Reco_Energie;
        [AccessedThroughProperty("VTabResultats_Reco_details")]
        private vTabPage _VTabResultats_Reco_details;
        [AccessedThroughProperty("DTGV_resultats_Details_synthese_reco")]
        private DataGridView _DTGV_resultats_Details_synthese_reco;
        [AccessedThroughProperty("DataGridViewTextBoxColumn16")]
        private DataGridViewTextBoxColumn _DataGridViewTextBoxColumn16;
        [AccessedThroughProperty("DataGridViewTextBoxColumn17")]
        private DataGridViewTextBoxColumn _DataGridViewTextBoxColumn17;
        [AccessedThroughProperty("DataGridViewTextBoxColumn18")]
        private DataGridViewTextBoxColumn _DataGridViewTextBoxColumn18;
        [AccessedThroughProperty("DataGridViewTextBoxColumn19")]
        private DataGridViewTextBoxColumn _DataGridViewTextBoxColumn19;
        [AccessedThroughProperty("DataGridViewTextBoxColumn20")]
        private DataGridViewTextBoxColumn _DataGridViewTextBoxColumn20;
        [AccessedThroughProperty("VTabResultats_Reco_Co2")]
        private vTabPage _VTabResultats_Reco_Co2;
        [AccessedThroughProperty("Label22")]
        private Label _Label22;
        [AccessedThroughProperty("Label23")]
        private Label _Label23;
        [AccessedThroughProperty("DTGV_Liste_des_recommandations")]
        private DataGridView _DTGV_Liste_des_recommandations;
        [AccessedThroughProperty("Label24")]
        private Label _Label24;
        [AccessedThroughProperty("Label25")]
        private Label _Label25;
        [AccessedThroughProperty("btn_reco_perso_annuler")]
        private vButton _btn_reco_perso_annuler;
        [AccessedThroughProperty("Label26")]
        private Label _Label26;
        [AccessedThroughProperty("Label33")]
        private Label _Label33;
        [AccessedThroughProperty("Label32")]
        private Label _Label32;
        [AccessedThroughProperty("Label29")]
        private Label _Label29;
        [AccessedThroughProperty("Label31")]
        private Label _Label31;
        [AccessedThroughProperty("Label36")]
        private Label _Label36;
        [AccessedThroughProperty("Label35")]
        private Label _Label35;
        [AccessedThroughProperty("Label37")]
        private Label _Label37;
        [AccessedThroughProperty("Label34")]
        private Label _Label34;
        [AccessedThroughProperty("Label30")]
        private Label _Label30;
        [AccessedThroughProperty("Label28")]
        private Label _Label28;
        [AccessedThroughProperty("Txt_reco_commentaires")]
        private TextBox _Txt_reco_commentaires;
        [AccessedThroughProperty("Txt_reco_reco")]
        private TextBox _Txt_reco_reco;
        [AccessedThroughProperty("Txt_reco_description")]
        private TextBox _Txt_reco_description;
        [AccessedThroughProperty("Txt_reco_credit_impots")]
        private TextBox _Txt_reco_credit_impots;
        [AccessedThroughProperty("Txt_reco_retour_invest")]
        private TextBox _Txt_reco_retour_invest;
        [AccessedThroughProperty("Txt_reco_economie")]
        private TextBox _Txt_reco_economie;
        [AccessedThroughProperty("Txt_reco_invesst")]
        private TextBox _Txt_reco_invesst;
        [AccessedThroughProperty("Txt_reco_co2")]
        private TextBox _Txt_reco_co2;
        [AccessedThroughProperty("Txt_reco_conso")]
        private TextBox _Txt_reco_conso;
        [AccessedThroughProperty("Txt_reco_resume")]
        private TextBox _Txt_reco_resume;
        [AccessedThroughProperty("Label27")]
        private Label _Label27;
        [AccessedThroughProperty("Bnt_reco_manuelle_enregistrer_manuel")]
        private vButton _Bnt_reco_manuelle_enregistrer_manuel;
        [AccessedThroughProperty("Bnt_reco_manuelle_charger_manuel")]
        private vButton _Bnt_reco_manuelle_charger_manuel;
        [AccessedThroughProperty("btn_reco_perso_annuler2")]
        private vButton _btn_reco_perso_annuler2;
        [AccessedThroughProperty("btn_reco_perso_p2_p3")]
        private vButton _btn_reco_perso_p2_p3;
        [AccessedThroughProperty("btn_reco_perso_annuler3")]
        private vButton _btn_reco_perso_annuler3;
        [AccessedThroughProperty("btn_reco_perso_p3_fin")]
        private vButton _btn_reco_perso_p3_fin;
        [AccessedThroughProperty("Label40")]
        private Label _Label40;
        [AccessedThroughProperty("DTGV_Recommandations_auto")]
        private DataGridView _DTGV_Recommandations_auto;
        [AccessedThroughProperty("Label39")]
        private Label _Label39;
        [AccessedThroughProperty("Label38")]
        private Label _Label38;
        [AccessedThroughProperty("btn_reco_auto_annuler")]
        private vButton _btn_reco_auto_annuler;
        [AccessedThroughProperty("btn_reco_auto_ajouter")]
        private vButton _btn_reco_auto_ajouter;
        [AccessedThroughProperty("btn_reco_auto_ajouter_cumuler")]
        private vButton _btn_reco_auto_ajouter_cumuler;
        [AccessedThroughProperty("btn_reco_auto_initialiser")]
        private vButton _btn_reco_auto_initialiser;
        [AccessedThroughProperty("Bnt_reco_manuelle_charger")]
        private vButton _Bnt_reco_manuelle_charger;
        [AccessedThroughProperty("Label41")]
        private Label _Label41;
        [AccessedThroughProperty("Cmb_recommandations_ADEME_total")]
        private ComboBox _Cmb_recommandations_ADEME_total;
        [AccessedThroughProperty("Button6")]
        private vButton _Button6;
        [AccessedThroughProperty("DTGV_reco_tarifs")]
        private DataGridView _DTGV_reco_tarifs;
        [AccessedThroughProperty("Radio_Perso")]
        private RadioButton _Radio_Perso;
        [AccessedThroughProperty("Radio_ADEME")]
        private RadioButton _Radio_ADEME;
        [AccessedThroughProperty("Chk_reco_ligne_cout_fixe")]
        private CheckBox _Chk_reco_ligne_cout_fixe;
        [AccessedThroughProperty("Txt_reco_ligne_Quantite")]
        private TextBox _Txt_reco_ligne_Quantite;
        [AccessedThroughProperty("Txt_reco_ligne_PU")]
        private TextBox _Txt_reco_ligne_PU;
        [AccessedThroughProperty("Cmb_recommandations_Perso")]
        private ComboBox _Cmb_recommandations_Perso;
        [AccessedThroughProperty("Cmb_recommandations_ADEME")]
        private ComboBox _Cmb_recommandations_ADEME;
        [AccessedThroughProperty("Label44")]
        private Label _Label44;
        [AccessedThroughProperty("Label45")]
        private Label _Label45;
        [AccessedThroughProperty("Label43")]
        private Label _Label43;
        [AccessedThroughProperty("Label42")]
        private Label _Label42;
        [AccessedThroughProperty("Btn_reco_ligne_ajouter")]
        private vButton _Btn_reco_ligne_ajouter;
        [AccessedThroughProperty("Txt_reco_ligne_Total")]
        private TextBox _Txt_reco_ligne_Total;
        [AccessedThroughProperty("Label47")]
        private Label _Label47;
        [AccessedThroughProperty("btn_reco_perso_retour")]
        private vButton _btn_reco_perso_retour;
        [AccessedThroughProperty("btn_reco_perso_retour_1")]
        private vButton _btn_reco_perso_retour_1;
        [AccessedThroughProperty("Radio_Perso_total")]
        private RadioButton _Radio_Perso_total;
        [AccessedThroughProperty("Radio_ADEME_total")]
        private RadioButton _Radio_ADEME_total;
        [AccessedThroughProperty("Cmb_recommandations_Perso_Total")]
        private ComboBox _Cmb_recommandations_Perso_Total;
        [AccessedThroughProperty("Bnt_reco_manuelle_charger_auto")]
        private vButton _Bnt_reco_manuelle_charger_auto;
        [AccessedThroughProperty("GroupBox1")]
        private GroupBox _GroupBox1;
        [AccessedThroughProperty("Cmb_Ventillation_reco")]
        private ComboBox _Cmb_Ventillation_reco;
        [AccessedThroughProperty("Chk_chemin_sans_trappe_reco")]
        private CheckBox _Chk_chemin_sans_trappe_reco;
        [AccessedThroughProperty("Label46")]
        private Label _Label46;
        [AccessedThroughProperty("Label48")]
        private Label _Label48;
        [AccessedThroughProperty("GroupBox5")]
        private GroupBox _GroupBox5;
        [AccessedThroughProperty("btn_DTGV_resultats_copier_titre")]
        private vButton _btn_DTGV_resultats_copier_titre;
        [AccessedThroughProperty("btn_DTGV_resultats_copier_valeur")]
        private vButton _btn_DTGV_resultats_copier_valeur;
        [AccessedThroughProperty("btn_reco_perso_p1_p2_sans_calcul_reco")]
        private vButton _btn_reco_perso_p1_p2_sans_calcul_reco;
        [AccessedThroughProperty("VTabenvoie_ADEME")]
        private vTabPage _VTabenvoie_ADEME;
        /// <summary>
        /// A Timer field from the namespaces imported above. Like every control field here, it is
        /// null until assigned.
        /// </summary>
        [AccessedThroughProperty("Timer_Pour_reco_Auto")]
        private Timer _Timer_Pour_reco_Auto;
        [AccessedThroughProperty("Radio_Picture_Perfo_Maison_Schema_fond_blanc")]
        private RadioButton _Radio_Picture_Perfo_Maison_Schema_fond_blanc;
        /// <summary>
        /// A Chart from System.Windows.Forms.DataVisualization.Charting, imported above, although
        /// the field name starts with Picture.
        /// </summary>
        [AccessedThroughProperty("Picture_Perfo")]
        private Chart _Picture_Perfo;
        /// <summary>
        /// The Chart fields Chst_Repart_Energie, Chst_Repart_Usage, Chst_Repart_Tarifs,
        /// Chst_Repart_Tarifs_simple and Chst_Repart_Deperditions share that Charting type.
        /// </summary>
        [AccessedThroughProperty("Chst_Repart_Energie")]
        private Chart _Chst_Repart_Energie;
        [AccessedThroughProperty("Chst_Repart_Usage")]
        private Chart _Chst_Repart_Usage;
        [AccessedThroughProperty("Chst_Repart_Tarifs")]
        private Chart _Chst_Repart_Tarifs;
        [AccessedThroughProperty("Lbl_Chst_Repart_Tarifs")]
        private Label _Lbl_Chst_Repart_Tarifs;
        [AccessedThroughProperty("Lbl_Chst_Repart_Energie")]
        private Label _Lbl_Chst_Repart_Energie;
        [AccessedThroughProperty("Lbl_Chst_Repart_Usage")]
        private Label _Lbl_Chst_Repart_Usage;
        [AccessedThroughProperty("Chst_Repart_Tarifs_simple")]
        private Chart _Chst_Repart_Tarifs_simple;
        [AccessedThroughProperty("Picture_Perfo_Maison_simple")]
        private PictureBox _Picture_Perfo_Maison_simple;
        [AccessedThroughProperty("Panel_methode")]
        private Panel _Panel_methode;
        [AccessedThroughProperty("Btn_creer_reco_manuelle")]
        private vButton _Btn_creer_reco_manuelle;
        [AccessedThroughProperty("Btn_creer_reco_automatique")]
        private vButton _Btn_creer_reco_automatique;
        [AccessedThroughProperty("Btn_supprimer")]
        private vButton _Btn_supprimer;
        [AccessedThroughProperty("btnAutres")]
        private vButton _btnAutres;
        [AccessedThroughProperty("Btn_dupliquer")]
        private vButton _Btn_dupliquer;
        [AccessedThroughProperty("Btn_modifier")]
        private vButton _Btn_modifier;
        [AccessedThroughProperty("BtnActualiser")]
        private vButton _BtnActualiser;
        [AccessedThroughProperty("Btn_supprimer_reco")]
        private vButton _Btn_supprimer_reco;
        [AccessedThroughProperty("Btn_initialiser_reco_manuelles")]
        private vButton _Btn_initialiser_reco_manuelles;
        [AccessedThroughProperty("Btn_dupliquer_reco")]
        private vButton _Btn_dupliquer_reco;
        [AccessedThroughProperty("Btn_modifier_reco")]
        private vButton _Btn_modifier_reco;
        [AccessedThroughProperty("BtnActualiser_reco")]
        private vButton _BtnActualiser_reco;
        [AccessedThroughProperty("Btn_definir_les_appartements")]
        private vButton _Btn_definir_les_appartements;
        [AccessedThroughProperty("btn_DTGV_resultats_vider")]
        private vButton _btn_DTGV_resultats_vider;
        [AccessedThroughProperty("btn_DTGV_resultats_enregistrer")]
        private vButton _btn_DTGV_resultats_enregistrer;
        [AccessedThroughProperty("lbl_DTGV_resultats")]
        private Label _lbl_DTGV_resultats;
        [AccessedThroughProperty("btn_DTGV_resultats_tout_cocher")]
        private vButton _btn_DTGV_resultats_tout_cocher;
        [AccessedThroughProperty("btn_DTGV_resultats_dechcher")]
        private vButton _btn_DTGV_resultats_dechcher;
        [AccessedThroughProperty("btn_DTGV_resultats_cocher")]
        private vButton _btn_DTGV_resultats_cocher;
        [AccessedThroughProperty("lbl_module_formation")]
        private Label _lbl_module_formation;
        [AccessedThroughProperty("BtnDescendFinal")]
        private vButton _BtnDescendFinal;
        [AccessedThroughProperty("BtnMontFinal")]
        private vButton _BtnMontFinal;
        /// <summary>
        /// A second ImageList, separate from ImageList_composants, so the two can hold different
        /// images at the same index.
        /// </summary>
        [AccessedThroughProperty("ImgLst")]
        private ImageList _ImgLst;
        [AccessedThroughProperty("lbl_DTGV_resultats2")]
        private Label _lbl_DTGV_resultats2;
        [AccessedThroughProperty("VTab_result_details_conso_relle")]
        private vTabPage _VTab_result_details_conso_relle;
        [AccessedThroughProperty("DTGV_Factures_relles")]
        private DataGridView _DTGV_Factures_relles;
        [AccessedThroughProperty("Label52")]
        private Label _Label52;
        [AccessedThroughProperty("PictureEnergieCO2_Comp_reel_3CL")]
        private PictureBox _PictureEnergieCO2_Comp_reel_3CL;
        [AccessedThroughProperty("Label54")]
        private Label _Label54;
        [AccessedThroughProperty("Btn_supp_conso_relle")]
        private vButton _Btn_supp_conso_relle;
        [AccessedThroughProperty("Btn_ajouter_conso_relle")]
        private vButton _Btn_ajouter_conso_relle;
        [AccessedThroughProperty("Btn_x2_conso_relle")]
        private vButton _Btn_x2_conso_relle;
        [AccessedThroughProperty("Cmb_Clim_dpe_plus")]
        private ComboBox _Cmb_Clim_dpe_plus;
        [AccessedThroughProperty("Cmb_ECS_dpe_plus")]
        private ComboBox _Cmb_ECS_dpe_plus;
        [AccessedThroughProperty("Cmb_Chauffage_dpe_plus")]
        private ComboBox _Cmb_Chauffage_dpe_plus;
        [AccessedThroughProperty("Label49")]
        private Label _Label49;
        [AccessedThroughProperty("Label50")]
        private Label _Label50;
        [AccessedThroughProperty("Label11")]
        private Label _Label11;
        [AccessedThroughProperty("Label10")]
        private Label _Label10;
        [AccessedThroughProperty("Label6")]
        private Label _Label6;
        [AccessedThroughProperty("Cmb_jours_absence_ete")]
        private ComboBox _Cmb_jours_absence_ete;
        [AccessedThroughProperty("Cmb_jours_absence_hivers")]
        private ComboBox _Cmb_jours_absence_hivers;
        [AccessedThroughProperty("Cmb_nb_heure_reduit")]
        private ComboBox _Cmb_nb_heure_reduit;
        [AccessedThroughProperty("Cmb_T_reduit")]
        private ComboBox _Cmb_T_reduit;
        [AccessedThroughProperty("Cmb_equipement_ecs")]
        private ComboBox _Cmb_equipement_ecs;
        [AccessedThroughProperty("Cmb_T_confort")]
        private ComboBox _Cmb_T_confort;
        [AccessedThroughProperty("Label60")]
        private Label _Label60;
        [AccessedThroughProperty("Label59")]
        private Label _Label59;
        [AccessedThroughProperty("Label61")]
        private Label _Label61;
        [AccessedThroughProperty("Label58")]
        private Label _Label58;
        [AccessedThroughProperty("Cmb_Nb_occupant")]
        private ComboBox _Cmb_Nb_occupant;
        [AccessedThroughProperty("Label62")]
        private Label _Label62;
        [AccessedThroughProperty("Cmb_exposition_bien_clim")]
        private ComboBox _Cmb_exposition_bien_clim;
        [AccessedThroughProperty("Label63")]
        private Label _Label63;
        [AccessedThroughProperty("TxtConstatations_diverses2")]
        private TextBox _TxtConstatations_diverses2;
        [AccessedThroughProperty("VTabAppartements")]
        private vTabPage _VTabAppartements;
        [AccessedThroughProperty("Btn_Ecart_effacer")]
        private vButton _Btn_Ecart_effacer;
        [AccessedThroughProperty("Btn_Ecart_Sauver")]
        private vButton _Btn_Ecart_Sauver;
        [AccessedThroughProperty("Btn_Ecart_ajouter")]
        private vButton _Btn_Ecart_ajouter;
        [AccessedThroughProperty("Txt_Constatations_conso_reelle_pr_3cl")]
        private TextBox _Txt_Constatations_conso_reelle_pr_3cl;
        [AccessedThroughProperty("Label53")]
        private Label _Label53;
        [AccessedThroughProperty("Cmb_inertie")]
        private ComboBox _Cmb_inertie;
        [AccessedThroughProperty("Label68")]
        private Label _Label68;
        [AccessedThroughProperty("btn_import_XML")]
        private vButton _btn_import_XML;
        [AccessedThroughProperty("btn_demarer_reperage2")]
        private vButton _btn_demarer_reperage2;
        [AccessedThroughProperty("Lbl_Chk_mode_DPE_plus_actif")]
        private Label _Lbl_Chk_mode_DPE_plus_actif;
        [AccessedThroughProperty("VTabPageEnvironnement")]
        private vTabPage _VTabPageEnvironnement;
        [AccessedThroughProperty("Label70")]
        private Label _Label70;
        [AccessedThroughProperty("Cmb_T_clim")]
        private ComboBox _Cmb_T_clim;
        [AccessedThroughProperty("Picture_decoration_comportement")]
        private PictureBox _Picture_decoration_comportement;
        [AccessedThroughProperty("Panel_ERE")]
        private Panel _Panel_ERE;
        [AccessedThroughProperty("Cmb_entretien")]
        private ComboBox _Cmb_entretien;
        [AccessedThroughProperty("Label17")]
        private Label _Label17;
        [AccessedThroughProperty("Chst_Repart_Deperditions")]
        private Chart _Chst_Repart_Deperditions;
        [AccessedThroughProperty("Btn_editer_conso_relle")]
        private vButton _Btn_editer_conso_relle;
        [AccessedThroughProperty("DTGVComposantDPE_Factures_relles")]
        private DataGridView _DTGVComposantDPE_Factures_relles;
        [AccessedThroughProperty("Cmb_Activite")]
        private ComboBox _Cmb_Activite;
        [AccessedThroughProperty("Cmb_Ventillation")]
        private ComboBox _Cmb_Ventillation;
        [AccessedThroughProperty("Chk_chemin_sans_trappe")]
        private CheckBox _Chk_chemin_sans_trappe;
        [AccessedThroughProperty("chk_presence_cheminee")]
        private CheckBox _chk_presence_cheminee;
        [AccessedThroughProperty("Label75")]
        private Label _Label75;
        [AccessedThroughProperty("Lbl_systeme")]
        private Label _Lbl_systeme;
        [AccessedThroughProperty("Label8")]
        private Label _Label8;
        [AccessedThroughProperty("Cmb_annee_construction")]
        private ComboBox _Cmb_annee_construction;
        [AccessedThroughProperty("Label5")]
        private Label _Label5;
        [AccessedThroughProperty("lbl_methode_clim")]
        private Label _lbl_methode_clim;
        [AccessedThroughProperty("lbl_methode_ecs")]
        private Label _lbl_methode_ecs;
        [AccessedThroughProperty("lbl_methode_chauffage")]
        private Label _lbl_methode_chauffage;
        [AccessedThroughProperty("VGroupBox2")]
        private vGroupBox _VGroupBox2;
        [AccessedThroughProperty("Panel_surfaces")]
        private Panel _Panel_surfaces;
        [AccessedThroughProperty("Label76")]
        private Label _Label76;
        [AccessedThroughProperty("txt_lot_SMur")]
        private TextBox _txt_lot_SMur;
        [AccessedThroughProperty("Label77")]
        private Label _Label77;
        [AccessedThroughProperty("txt_lot_Plafond")]
        private TextBox _txt_lot_Plafond;
        [AccessedThroughProperty("Label78")]
        private Label _Label78;
        [AccessedThroughProperty("txt_lot_SPlancher")]
        private TextBox _txt_lot_SPlancher;
        [AccessedThroughProperty("lbl_lot_SFO")]
        private Label _lbl_lot_SFO;
        [AccessedThroughProperty("txt_lot_SFO")]
        private TextBox _txt_lot_SFO;
        [AccessedThroughProperty("Label79")]
        private Label _Label79;
        [AccessedThroughProperty("txt_lot_SFE")]
        private TextBox _txt_lot_SFE;
        [AccessedThroughProperty("Label80")]
        private Label _Label80;
        [AccessedThroughProperty("txt_lot_SFN")]
        private TextBox _txt_lot_SFN;
        [AccessedThroughProperty("lbl_lot_SMur")]
        private Label _lbl_lot_SMur;
        /// <summary>
        /// Typed ComboBox although its name starts with txt. Code reading it works through Text or
        /// the selected item rather than TextBox members.
        /// </summary>
        [AccessedThroughProperty("txt_lot_max")]
        private ComboBox _txt_lot_max;
        [AccessedThroughProperty("btn_creer_multiple")]
        private vButton _btn_creer_multiple;
        [AccessedThroughProperty("txt_lot_surface")]
        private TextBox _txt_lot_surface;
        /// <summary>
        /// Also a ComboBox despite its txt prefix, the same as txt_lot_max and txt_lot_label.
        /// </summary>
        [AccessedThroughProperty("txt_lot_min")]
        private ComboBox _txt_lot_min;
        [AccessedThroughProperty("txt_lot_label")]
        private ComboBox _txt_lot_label;
        [AccessedThroughProperty("Label81")]
        private Label _Label81;
        [AccessedThroughProperty("Label82")]
        private Label _Label82;
        [AccessedThroughProperty("Label83")]
        private Label _Label83;
        [AccessedThroughProperty("Label84")]
        private Label _Label84;
        [AccessedThroughProperty("Label85")]
        private Label _Label85;
        [AccessedThroughProperty("Label86")]
        private Label _Label86;
        [AccessedThroughProperty("VGroupBox1")]
        private vGroupBox _VGroupBox1;
        [AccessedThroughProperty("lbl_remarques_consigne")]
        private Label _lbl_remarques_consigne;
        [AccessedThroughProperty("DTGV_Listes_Zones_homogenes")]
        private DataGridView _DTGV_Listes_Zones_homogenes;
        /// <summary>
        /// The attribute names the property _Label5_0, so the field name gains a second underscore,
        /// following the rule set at the first attributed field.
        /// </summary>
        [AccessedThroughProperty("_Label5_0")]
        private Label __Label5_0;
        [AccessedThroughProperty("lbl_modele_choisi")]
        private Label _lbl_modele_choisi;
        [AccessedThroughProperty("lbl_modele_a_utiliser")]
        private Label _lbl_modele_a_utiliser;
        [AccessedThroughProperty("Btn_App_excel")]
        private vButton _Btn_App_excel;
        [AccessedThroughProperty("Btn_App_supprimer")]
        private vButton _Btn_App_supprimer;
        [AccessedThroughProperty("Btn_App_ajouter_1")]
        private vButton _Btn_App_ajouter_1;
        [AccessedThroughProperty("Btn_App_dupliquer")]
        private vButton _Btn_App_dupliquer;
        [AccessedThroughProperty("btn_chercher_fichier")]
        private vButton _btn_chercher_fichier;
        [AccessedThroughProperty("btn_imprimer_appartement")]
        private vButton _btn_imprimer_appartement;
        [AccessedThroughProperty("btn_tout_cocher")]
        private vButton _btn_tout_cocher;
        /// <summary>
        /// Same double-underscore form as __Label5_0, derived from the property name _Label5_0 with
        /// one more underscore in front.
        /// </summary>
        [AccessedThroughProperty("_Label5_1")]
        private Label __Label5_1;
        [AccessedThroughProperty("Btn_Actualiser_appartements")]
        private vButton _Btn_Actualiser_appartements;
        [AccessedThroughProperty("chk_modele_manuel")]
        private CheckBox _chk_modele_manuel;
        [AccessedThroughProperty("cmbFactureRaison")]
        private ComboBox _cmbFactureRaison;
        [AccessedThroughProperty("chk_Facture_non_valides")]
        private CheckBox _chk_Facture_non_valides;
        [AccessedThroughProperty("Label87")]
        private Label _Label87;
        [AccessedThroughProperty("Lbl_methode_avertissement")]
        private Label _Lbl_methode_avertissement;
        [AccessedThroughProperty("btn_annee_construction")]
        private vButton _btn_annee_construction;
        /// <summary>
        /// A Windows Forms ToolTip. A single instance can hold tip text for many controls, with one
        /// entry per control.
        /// </summary>
        [AccessedThroughProperty("ToolTip1")]
        private ToolTip _ToolTip1;
        [AccessedThroughProperty("PnlMsg_envoie_ademe")]
        private Panel _PnlMsg_envoie_ademe;
        [AccessedThroughProperty("btn_Geolocalisation_bien")]
        private vButton _btn_Geolocalisation_bien;
        [AccessedThroughProperty("Txt_surface_thermique")]
        private TextBox _Txt_surface_thermique;
        /// <summary>
        /// Typed DataGridViewCheckBoxColumn even though its name says image column. Its cells hold
        /// check values, not images.
        /// </summary>
        [AccessedThroughProperty("DataGridViewImageColumn2")]
        private DataGridViewCheckBoxColumn _DataGridViewImageColumn2;
        [AccessedThroughProperty("Column16")]
        private DataGridViewImageColumn _Column16;
        [AccessedThroughProperty("DataGridViewTextBoxColumn25")]
        private DataGridViewTextBoxColumn _DataGridViewTextBoxColumn25;
        [AccessedThroughProperty("DataGridViewTextBoxColumn26")]
        private DataGridViewTextBoxColumn _DataGridViewTextBoxColumn26;
        [AccessedThroughProperty("Panel_details_torlavo")]
        private Panel _Panel_details_torlavo;
        [AccessedThroughProperty("DataGridViewTextBoxColumn27")]
        private DataGridViewTextBoxColumn _DataGridViewTextBoxColumn27;
        [AccessedThroughProperty("Column13")]
        private DataGridViewTextBoxColumn _Column13;
        [AccessedThroughProperty("Column14")]
        private DataGridViewTextBoxColumn _Column14;
        [AccessedThroughProperty("Column15")]
        private DataGridViewTextBoxColumn _Column15;
        /// <summary>
        /// Typed Label despite the Cmb prefix, so it has Text but no item list or selection.
        /// </summary>
        [AccessedThroughProperty("CmbAltitude")]
        private Label _CmbAltitude;
        [AccessedThroughProperty("VTabControl_type_Page_reco_GRdF")]
        private vTabPage _VTabControl_type_Page_reco_GRdF;
        [AccessedThroughProperty("VTabControl_type_Page_reco_perso_pages")]
        private vTabControl _VTabControl_type_Page_reco_perso_pages;
        [AccessedThroughProperty("Btn_GrdF_Renovation")]
        private vButton _Btn_GrdF_Renovation;
        [AccessedThroughProperty("Btn_GrdF_Solaire")]
        private vButton _Btn_GrdF_Solaire;
        [AccessedThroughProperty("Btn_GrdF_Elegance")]
        private vButton _Btn_GrdF_Elegance;
        [AccessedThroughProperty("Btn_GrdF_Harmoni")]
        private vButton _Btn_GrdF_Harmoni;
        [AccessedThroughProperty("Btn_GrdF_Evolution")]
        private vButton _Btn_GrdF_Evolution;
        [AccessedThroughProperty("Label18")]
        private Label _Label18;
        [AccessedThroughProperty("Btn_creer_reco_GRdF")]
        private vButton _Btn_creer_reco_GRdF;
        [AccessedThroughProperty("Btn_annuler_GRDF")]
        private vButton _Btn_annuler_GRDF;
        [AccessedThroughProperty("Chk_mode_DPE_plus_actif")]
        private CheckBox _Chk_mode_DPE_plus_actif;
        [AccessedThroughProperty("Btn_cumuler_les_reco")]
        private vButton _Btn_cumuler_les_reco;
        [AccessedThroughProperty("Btn_actualiser_reco_pr_logement")]
        private vButton _Btn_actualiser_reco_pr_logement;
        [AccessedThroughProperty("VTab_result_details_elts_saisis")]
        private vTabPage _VTab_result_details_elts_saisis;
        [AccessedThroughProperty("DTGVComposantDPE_details")]
        private DataGridView _DTGVComposantDPE_details;
        [AccessedThroughProperty("Label64")]
        private Label _Label64;
        [AccessedThroughProperty("DTGV_resultats_Client")]
        private DataGridView _DTGV_resultats_Client;
        [AccessedThroughProperty("DataGridViewImageColumn1")]
        private DataGridViewImageColumn _DataGridViewImageColumn1;
        [AccessedThroughProperty("DataGridViewImageColumn3")]
        private DataGridViewImageColumn _DataGridViewImageColumn3;
        [AccessedThroughProperty("DataGridViewImageColumn5")]
        private DataGridViewImageColumn _DataGridViewImageColumn5;
        [AccessedThroughProperty("DataGridViewImageColumn6")]
        private DataGridViewImageColumn _DataGridViewImageColumn6;
        [AccessedThroughProperty("DataGridViewImageColumn7")]
        private DataGridViewImageColumn _DataGridViewImageColumn7;
        [AccessedThroughProperty("DataGridViewImageColumn8")]
        private DataGridViewImageColumn _DataGridViewImageColumn8;
        [AccessedThroughProperty("DataGridViewImageColumn9")]
        private DataGridViewImageColumn _DataGridViewImageColumn9;
        [AccessedThroughProperty("DataGridViewImageColumn10")]
        private DataGridViewImageColumn _DataGridViewImageColumn10;
        [AccessedThroughProperty("DataGridViewImageColumn11")]
        private DataGridViewImageColumn _DataGridViewImageColumn11;
        [AccessedThroughProperty("DataGridViewImageColumn12")]
        private DataGridViewImageColumn _DataGridViewImageColumn12;
        [AccessedThroughProperty("DataGridViewImageColumn13")]
        private DataGridViewImageColumn _DataGridViewImageColumn13;
        [AccessedThroughProperty("DataGridViewImageColumn14")]
        private DataGridViewImageColumn _DataGridViewImageColumn14;
        [AccessedThroughProperty("DataGridViewImageColumn15")]
        private DataGridViewImageColumn _DataGridViewImageColumn15;
        [AccessedThroughProperty("DataGridViewImageColumn16")]
        private DataGridViewImageColumn _DataGridViewImageColumn16;
        [AccessedThroughProperty("DataGridViewImageColumn17")]
        private DataGridViewImageColumn _DataGridViewImageColumn17;
        [AccessedThroughProperty("DataGridViewImageColumn18")]
        private DataGridViewImageColumn _DataGridViewImageColumn18;
        [AccessedThroughProperty("DataGridViewTextBoxColumn6")]
        private DataGridViewTextBoxColumn _DataGridViewTextBoxColumn6;
        [AccessedThroughProperty("DataGridViewTextBoxColumn12")]
        private DataGridViewTextBoxColumn _DataGridViewTextBoxColumn12;
        [AccessedThroughProperty("DataGridViewTextBoxColumn13")]
        private DataGridViewTextBoxColumn _DataGridViewTextBoxColumn13;
        [AccessedThroughProperty("DataGridViewTextBoxColumn14")]
        private DataGridViewTextBoxColumn _DataGridViewTextBoxColumn14;
        [AccessedThroughProperty("DataGridViewTextBoxColumn15")]
        private DataGridViewTextBoxColumn _DataGridViewTextBoxColumn15;
        [AccessedThroughProperty("Column2")]
        private DataGridViewTextBoxColumn _Column2;
        [AccessedThroughProperty("DataGridViewTextBoxColumn32")]
        private DataGridViewTextBoxColumn _DataGridViewTextBoxColumn32;
        [AccessedThroughProperty("DataGridViewTextBoxColumn33")]
        private DataGridViewTextBoxColumn _DataGridViewTextBoxColumn33;
        [AccessedThroughProperty("DataGridViewTextBoxColumn34")]
        private DataGridViewTextBoxColumn _DataGridViewTextBoxColumn34;
        [AccessedThroughProperty("DataGridViewTextBoxColumn35")]
        private DataGridViewTextBoxColumn _DataGridViewTextBoxColumn35;
        [AccessedThroughProperty("DataGridViewTextBoxColumn36")]
        private DataGridViewTextBoxColumn _DataGridViewTextBoxColumn36;
        [AccessedThroughProperty("DTGV_resultats_nom_variable")]
        private DataGridViewTextBoxColumn _DTGV_resultats_nom_variable;
        [AccessedThroughProperty("DTGV_resultats_valeur")]
        private DataGridViewTextBoxColumn _DTGV_resultats_valeur;
        /// <summary>
        /// A DataGridViewCheckBoxColumn. A check box cell's new value is normally committed only
        /// when the cell leaves edit mode or CommitEdit is called, so reads right after a click can
        /// still see the old value.
        /// </summary>
        [AccessedThroughProperty("DTGV_resultats_Vue")]
        private DataGridViewCheckBoxColumn _DTGV_resultats_Vue;
        [AccessedThroughProperty("DTGV_resultats_valeur_a_trouver")]
        private DataGridViewTextBoxColumn _DTGV_resultats_valeur_a_trouver;
        [AccessedThroughProperty("DTGV_resultats_Vider")]
        private DataGridViewCheckBoxColumn _DTGV_resultats_Vider;
        [AccessedThroughProperty("DTGV_resultats_Voriginal")]
        private DataGridViewTextBoxColumn _DTGV_resultats_Voriginal;
        [AccessedThroughProperty("DataGridViewTextBoxColumn5")]
        private DataGridViewTextBoxColumn _DataGridViewTextBoxColumn5;
        [AccessedThroughProperty("DataGridViewTextBoxColumn8")]
        private DataGridViewTextBoxColumn _DataGridViewTextBoxColumn8;
        [AccessedThroughProperty("DataGridViewImageColumn4")]
        private DataGridViewImageColumn _DataGridViewImageColumn4;
        [AccessedThroughProperty("DTGVComposantDPE_D_Composant")]
        private DataGridViewTextBoxColumn _DTGVComposantDPE_D_Composant;
        [AccessedThroughProperty("DTGVComposantDPE_D_Descriptif")]
        private DataGridViewTextBoxColumn _DTGVComposantDPE_D_Descriptif;
        [AccessedThroughProperty("DTGVComposantDPE_D_S")]
        private DataGridViewTextBoxColumn _DTGVComposantDPE_D_S;
        [AccessedThroughProperty("DTGVComposantDPE_D_U")]
        private DataGridViewTextBoxColumn _DTGVComposantDPE_D_U;
        [AccessedThroughProperty("DTGVComposantDPE_D_b")]
        private DataGridViewTextBoxColumn _DTGVComposantDPE_D_b;
        [AccessedThroughProperty("DTGVComposantDPE_D_Ub")]
        private DataGridViewTextBoxColumn _DTGVComposantDPE_D_Ub;
        [AccessedThroughProperty("DTGVComposantDPE_D_Deperd")]
        private DataGridViewTextBoxColumn _DTGVComposantDPE_D_Deperd;
        [AccessedThroughProperty("Pic_Gestion_cacher_etiquettes")]
        private PictureBox _Pic_Gestion_cacher_etiquettes;
        [AccessedThroughProperty("Chk_Logement_chauffe_non_uniforme")]
        private CheckBox _Chk_Logement_chauffe_non_uniforme;
        [AccessedThroughProperty("Txt_surface_chauffee_logement")]
        private TextBox _Txt_surface_chauffee_logement;
        [AccessedThroughProperty("Txt_Commentaires_ERE_details_calcul")]
        private TextBox _Txt_Commentaires_ERE_details_calcul;
        [AccessedThroughProperty("Lbl_Txt_Commentaires_ERE_details_calcul")]
        private Label _Lbl_Txt_Commentaires_ERE_details_calcul;
        [AccessedThroughProperty("Btn_Ecart_Sauvegarder_par_defaut")]
        private vButton _Btn_Ecart_Sauvegarder_par_defaut;
        [AccessedThroughProperty("Chk_DPE_Mention")]
        private CheckBox _Chk_DPE_Mention;
        [AccessedThroughProperty("Bnt_reco_manuelle_charger_original")]
        private vButton _Bnt_reco_manuelle_charger_original;
        [AccessedThroughProperty("DTGV_reco_tarifs_Col_Composant")]
        private DataGridViewTextBoxColumn _DTGV_reco_tarifs_Col_Composant;
        [AccessedThroughProperty("DTGV_reco_tarifs_Col_Description")]
        private DataGridViewTextBoxColumn _DTGV_reco_tarifs_Col_Description;
        [AccessedThroughProperty("DTGV_reco_tarifs_Col_PU")]
        private DataGridViewTextBoxColumn _DTGV_reco_tarifs_Col_PU;
        [AccessedThroughProperty("DTGV_reco_tarifs_Col_Quantite")]
        private DataGridViewTextBoxColumn _DTGV_reco_tarifs_Col_Quantite;
        [AccessedThroughProperty("DTGV_reco_tarifs_Col_Total")]
        private DataGridViewTextBoxColumn _DTGV_reco_tarifs_Col_Total;
        /// <summary>
        /// A DataGridViewButtonColumn. Clicks on its cells raise the owning grid's CellContentClick
        /// event rather than an event on the column itself.
        /// </summary>
        [AccessedThroughProperty("DTGV_reco_tarifs_Col_Supp")]
        private DataGridViewButtonColumn _DTGV_reco_tarifs_Col_Supp;
        [AccessedThroughProperty("DTGV_reco_tarifs_Col_XML")]
        private DataGridViewTextBoxColumn _DTGV_reco_tarifs_Col_XML;
        [AccessedThroughProperty("Btn_Gestion_FlecheBas_Bas")]
        private vButton _Btn_Gestion_FlecheBas_Bas;
        [AccessedThroughProperty("Btn_Gestion_FlecheHaut_Bas")]
        private vButton _Btn_Gestion_FlecheHaut_Bas;
        [AccessedThroughProperty("Txt_Numero_Affaire")]
        private TextBox _Txt_Numero_Affaire;
        [AccessedThroughProperty("Lbl_Numero_Affaire")]
        private Label _Lbl_Numero_Affaire;
        [AccessedThroughProperty("Type")]
        private DataGridViewTextBoxColumn _Type;
        [AccessedThroughProperty("EF")]
        private DataGridViewTextBoxColumn _EF;
        [AccessedThroughProperty("EP")]
        private DataGridViewTextBoxColumn _EP;
        [AccessedThroughProperty("CO2")]
        private DataGridViewTextBoxColumn _CO2;
        [AccessedThroughProperty("Prix")]
        private DataGridViewTextBoxColumn _Prix;
        [AccessedThroughProperty("DTGVComposantDPE_Icone_Facture")]
        private DataGridViewImageColumn _DTGVComposantDPE_Icone_Facture;
        [AccessedThroughProperty("DTGVComposantDPE_Element_Facture")]
        private DataGridViewTextBoxColumn _DTGVComposantDPE_Element_Facture;
        [AccessedThroughProperty("DTGVComposantDPE_Description_Facture")]
        private DataGridViewTextBoxColumn _DTGVComposantDPE_Description_Facture;
        [AccessedThroughProperty("DTGVComposantDPE_Surfaces_Facture")]
        private DataGridViewTextBoxColumn _DTGVComposantDPE_Surfaces_Facture;
        [AccessedThroughProperty("DTGVComposantDPE_Detail_Facture")]
        private DataGridViewTextBoxColumn _DTGVComposantDPE_Detail_Facture;
        [AccessedThroughProperty("DTGVComposantDPE_ClefComposant_Facture")]
        private DataGridViewTextBoxColumn _DTGVComposantDPE_ClefComposant_Facture;
        [AccessedThroughProperty("DTGVComposantDPE_Icone")]
        private DataGridViewImageColumn _DTGVComposantDPE_Icone;
        [AccessedThroughProperty("DTGVComposantDPE_Element")]
        private DataGridViewTextBoxColumn _DTGVComposantDPE_Element;
        [AccessedThroughProperty("DTGVComposantDPE_Description")]
        private DataGridViewTextBoxColumn _DTGVComposantDPE_Description;
        [AccessedThroughProperty("DTGVComposantDPE_Surfaces")]
        private DataGridViewTextBoxColumn _DTGVComposantDPE_Surfaces;
        [AccessedThroughProperty("DTGVComposantDPE_Detail")]
        private DataGridViewTextBoxColumn _DTGVComposantDPE_Detail;
        [AccessedThroughProperty("DTGVComposantDPE_ClefComposant")]
        private DataGridViewTextBoxColumn _DTGVComposantDPE_ClefComposant;
        [AccessedThroughProperty("DTGVComposantDPE_Icone_Reco")]
        private DataGridViewImageColumn _DTGVComposantDPE_Icone_Reco;
        [AccessedThroughProperty("DTGVComposantDPE_Element_Reco")]
        private DataGridViewTextBoxColumn _DTGVComposantDPE_Element_Reco;
        [AccessedThroughProperty("DTGVComposantDPE_Description_Reco")]
        private DataGridViewTextBoxColumn _DTGVComposantDPE_Description_Reco;
        [AccessedThroughProperty("DTGVComposantDPE_Surfaces_Reco")]
        private DataGridViewTextBoxColumn _DTGVComposantDPE_Surfaces_Reco;
        [AccessedThroughProperty("DTGVComposantDPE_Detail_Reco")]
        private DataGridViewTextBoxColumn _DTGVComposantDPE_Detail_Reco;
        [AccessedThroughProperty("DTGVComposantDPE_ClefComposant_Reco")]
        private DataGridViewTextBoxColumn _DTGVComposantDPE_ClefComposant_Reco;
        /// <summary>
        /// This column and the five after it are the DTGV_resultats_Details text columns, one field
        /// per column.
        /// </summary>
        [AccessedThroughProperty("DTGV_resultats_Details_Type")]
        private DataGridViewTextBoxColumn _DTGV_resultats_Details_Type;
        [AccessedThroughProperty("DTGV_resultats_Details_Energie")]
        private DataGridViewTextBoxColumn _DTGV_resultats_Details_Energie;
        [AccessedThroughProperty("DTGV_resultats_Details_EP")]
        private DataGridViewTextBoxColumn _DTGV_resultats_Details_EP;
        [AccessedThroughProperty("DTGV_resultats_Details_EFPCI")]
        private DataGridViewTextBoxColumn _DTGV_resultats_Details_EFPCI;
        [AccessedThroughProperty("DTGV_resultats_Details_EFPCS")]
        private DataGridViewTextBoxColumn _DTGV_resultats_Details_EFPCS;
        [AccessedThroughProperty("DTGV_resultats_Details_CO2")]
        private DataGridViewTextBoxColumn _DTGV_resultats_Details_CO2;
        /// <summary>
        /// A check box column in the DTGV_Listes_Zones_homogenes grid. The same commit-on-edit-end
        /// rule as DTGV_resultats_Vue applies to its cells.
        /// </summary>
        [AccessedThroughProperty("DTGV_Listes_Zones_homogenes_ColumnCheckBox")]
        private DataGridViewCheckBoxColumn _DTGV_Listes_Zones_homogenes_ColumnCheckBox;
        [AccessedThroughProperty("ColumnLogement")]
        private DataGridViewTextBoxColumn _ColumnLogement;
        [AccessedThroughProperty("ColumnResume")]
        private DataGridViewTextBoxColumn _ColumnResume;
        [AccessedThroughProperty("Column_surface")]
        private DataGridViewTextBoxColumn _Column_surface;
        [AccessedThroughProperty("Column_surface_FN")]
        private DataGridViewTextBoxColumn _Column_surface_FN;
        [AccessedThroughProperty("Column_surface_FE")]
        private DataGridViewTextBoxColumn _Column_surface_FE;
        [AccessedThroughProperty("Column_surface_FO")]
        private DataGridViewTextBoxColumn _Column_surface_FO;
        [AccessedThroughProperty("Column_surface_FPlancher")]
        private DataGridViewTextBoxColumn _Column_surface_FPlancher;
        [AccessedThroughProperty("Column_surface_FPlafond")]
        private DataGridViewTextBoxColumn _Column_surface_FPlafond;
        [AccessedThroughProperty("Column_surface_Mur")]
        private DataGridViewTextBoxColumn _Column_surface_Mur;
        /// <summary>
        /// A button column. Its clicks arrive through the grid's CellContentClick event, as with
        /// DTGV_reco_tarifs_Col_Supp.
        /// </summary>
        [AccessedThroughProperty("ColumnEditer")]
        private DataGridViewButtonColumn _ColumnEditer;
        [AccessedThroughProperty("ColumnConso_Energie")]
        private DataGridViewTextBoxColumn _ColumnConso_Energie;
        [AccessedThroughProperty("ColumnConso_CO2")]
        private DataGridViewTextBoxColumn _ColumnConso_CO2;
        [AccessedThroughProperty("ColumnClef")]
        private DataGridViewTextBoxColumn _ColumnClef;
        [AccessedThroughProperty("ColumnADEME")]
        private DataGridViewImageColumn _ColumnADEME;
        /// <summary>
        /// This column and the eight after it belong to DTGV_Liste_des_recommandations. They mix
        /// text, image and three button columns, named Renommer, Modif, Imp and Supp.
        /// </summary>
        [AccessedThroughProperty("DTGV_Liste_des_recommandations_Resume")]
        private DataGridViewTextBoxColumn _DTGV_Liste_des_recommandations_Resume;
        [AccessedThroughProperty("DTGV_Liste_des_recommandations_Renommer")]
        private DataGridViewButtonColumn _DTGV_Liste_des_recommandations_Renommer;
        [AccessedThroughProperty("DTGV_Liste_des_recommandations_NouvelleConso")]
        private DataGridViewTextBoxColumn _DTGV_Liste_des_recommandations_NouvelleConso;
        [AccessedThroughProperty("DTGV_Liste_des_recommandations_Images")]
        private DataGridViewImageColumn _DTGV_Liste_des_recommandations_Images;
        [AccessedThroughProperty("DTGV_Liste_des_recommandations_Details")]
        private DataGridViewTextBoxColumn _DTGV_Liste_des_recommandations_Details;
        [AccessedThroughProperty("DTGV_Liste_des_recommandations_Modif")]
        private DataGridViewButtonColumn _DTGV_Liste_des_recommandations_Modif;
        [AccessedThroughProperty("DTGV_Liste_des_recommandations_Imp")]
        private DataGridViewButtonColumn _DTGV_Liste_des_recommandations_Imp;
        [AccessedThroughProperty("DTGV_Liste_des_recommandations_Supp")]
        private DataGridViewButtonColumn _DTGV_Liste_des_recommandations_Supp;
        [AccessedThroughProperty("DTGV_Liste_des_recommandations_detail_ERE")]
        private DataGridViewTextBoxColumn _DTGV_Liste_des_recommandations_detail_ERE;
        [AccessedThroughProperty("Lbl_Type_Batiment_detail")]
        private Label _Lbl_Type_Batiment_detail;
        /// <summary>
        /// Typed TextBox although its name starts with Cmb, so its value is read through Text.
        /// </summary>
        [AccessedThroughProperty("Cmb_Type_Batiment_detail")]
        private TextBox _Cmb_Type_Batiment_detail;
        [AccessedThroughProperty("Btn_DPE_DOMTOM")]
        private vButton _Btn_DPE_DOMTOM;
        [AccessedThroughProperty("Chk_afficher_DPE2012_apres_juillet2012")]
        private CheckBox _Chk_afficher_DPE2012_apres_juillet2012;
        [AccessedThroughProperty("Panelademe")]
        private Panel _Panelademe;
        [AccessedThroughProperty("Label51")]
        private Label _Label51;
        [AccessedThroughProperty("Label67")]
        private Label _Label67;
        [AccessedThroughProperty("Txt_num_ademe2")]
        private TextBox _Txt_num_ademe2;
        [AccessedThroughProperty("Txt_historique_ADEME_details")]
        private TextBox _Txt_historique_ADEME_details;
        /// <summary>
        /// The last attributed control field. It follows the same underscore-to-property rule as
        /// every field from IDDataGridViewTextBoxColumn onward.
        /// </summary>
        [AccessedThroughProperty("btn_generer")]
        private vButton _btn_generer;
        private C_Sizer[] Cs;

        /// <summary>
        /// Internal double that starts at 0. It begins with an underscore but has no
        /// AccessedThroughProperty attribute, unlike the control fields above.
        /// </summary>
        internal double _C_Resultat_RechercheHSP;

        /// <summary>
        /// Private string that starts null, so it must be assigned before methods are called on it.
        /// </summary>
        private string nom_fichier_a_imprimer ;
    }
}
#pragma warning restore CS0067, CS0168, CS0169, CS0219, CS0414, CS1572, CS0108, CS0109, CS1998, CS0472, CS1717, CS8019, CS0628
