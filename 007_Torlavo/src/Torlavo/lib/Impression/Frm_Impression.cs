/*
 * Declares the state of a Windows Forms window built largely from VIBlend controls: one public
 * event, a few public and internal flags, context menus, a list of C_Modeles, and a backing field
 * for each control on its tab pages. There are no methods here. Every bool starts false, every int
 * starts at 0, and every reference field starts null, except Liste_Extensions_Deja_Ajoutees, which
 * starts as an empty list. The eight click-time doubles are stamped with the time of day when the
 * form instance is constructed. Code that runs before the controls are created sees null control
 * fields and must not dereference them.
 */
using GemBox.Pdf;
using Torlavo.Control_Vblend;
using Torlavo.ExportExcelCalc;
using Torlavo.Fonction_Communes;
using Torlavo.Fonction_Dev;
using Torlavo.Method_BD;
using Torlavo.Msg_Forme;
using Torlavo.Ressources.Imp;
using Torlavo.WebView.Rensanor;
using Microsoft.VisualBasic;
using MySql.Data.MySqlClient;
using Newtonsoft.Json;
using PdfSharp.Pdf;
using ServeurCOM;
using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Runtime.CompilerServices;
using System.Threading;
using System.Windows.Forms;
using System.Windows.Forms.DataVisualization.Charting;
using VIBLib;
using VIBlend.Utilities;
using VIBlend.WinForms.Controls;
using static Torlavo.lib.Impression.Frm_Impression;
using static WindowsApp2.Torlavo_Admin;
using static WindowsApp2.Log;

using ToolTip = System.Windows.Forms.ToolTip;


namespace Torlavo.lib.Impression
{
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    internal partial class Frm_Impression : System.Windows.Forms.Form
    {

        #region Evenements   

        // The delegates of these events are declared in Frm_Impression.Methodes.cs.
        /// <summary>
        /// Declared as a field-like event, so it is null until someone subscribes. Raising it needs
        /// a null check or the ?. operator.
        /// </summary>
        public event DPE_A_IMPRIMEREventHandler DPE_A_IMPRIMEREvent;

        #endregion

        /// <summary>
        /// Internal, so any code in the assembly can read or reset it. A new form instance always
        /// starts with false, so nothing counts as generated until code sets it to true.
        /// </summary>
        internal bool Document_Word_ou_PDF_genere = false;
        /// <summary>
        /// Public with no property wrapper, so any caller can change it at any time, including
        /// while the form is already shown. The field performs no validation or notification of its
        /// own.
        /// </summary>
        public bool Mode_programme_independant = false;
        private bool _affichmsg;
        /// <summary>
        /// This is a plain private delegate field, not an event. It stays null until assigned,
        /// assigning with = replaces every handler already stored, and invoking it while null
        /// throws NullReferenceException. Each raise therefore needs the same null check as the
        /// event above.
        /// </summary>
        private FinMessageEventHandler FinMessageEvent;
        /// <summary>
        /// Holds its own invocation list, separate from FinMessageEvent, so clearing or replacing
        /// one leaves the other's handlers in place.
        /// </summary>
        private MessageEventHandler MessageEvent;

        #region Variables globale







        /// <summary>
        /// Has no initializer and stays null until an instance is assigned. Any member call before
        /// that throws.
        /// </summary>
        private C_Sizer Sizer;



        /// <summary>
        /// Starts as null rather than an empty list. A foreach or Count on it before assignment
        /// throws instead of doing nothing, so readers must either check for null or run only after
        /// the list is built.
        /// </summary>
        internal List<C_Modeles> ListeMdlDevInterne;

        /// <summary>
        /// Has no access modifier, so it is private to this class. The menu object does not exist
        /// until code creates one.
        /// </summary>
        ContextMenuStrip MenuPrive;

        ContextMenuStrip Menu_Certificat_Sous_Traitance;


        /// <summary>
        /// Public and false by default. Reading it tells a caller only the last value written,
        /// because nothing here reacts when it changes.
        /// </summary>
        public bool Afficher_les_modeles_Exclus = false;

        #endregion

        /// <summary>
        /// The AccessedThroughProperty attribute records that this private field backs a property
        /// with the given name. Code that writes the field directly bypasses whatever that property
        /// does on assignment. The same pairing of attribute and underscore-prefixed field repeats
        /// for every control below.
        /// </summary>
        [AccessedThroughProperty("Label_lotice")]
        private Label _Label_lotice;

        [AccessedThroughProperty("Label10")]
        private Label _Label10;

        [AccessedThroughProperty("BtnAjoutAttestationPreParam")]
        private vButton _BtnAjoutAttestationPreParam;

        [AccessedThroughProperty("BtnRecPdfFinal")]
        private vButton _BtnRecPdfFinal;

        [AccessedThroughProperty("Btn_Options")]
        private vButton _Btn_Options;

        [AccessedThroughProperty("BtnChargerConfig")]
        private vButton _BtnChargerConfig;

        [AccessedThroughProperty("BtnConfigDefaut")]
        private vButton _BtnConfigDefaut;

        [AccessedThroughProperty("BtnSavConfig")]
        private vButton _BtnSavConfig;

        [AccessedThroughProperty("ChkPDFFinalWord")]
        private CheckBox _ChkPDFFinalWord;

        [AccessedThroughProperty("TxtChemincertif")]
        private TextBox _TxtChemincertif;

        /// <summary>
        /// A WinForms TextBox returns an empty string from Text, not null, once it has been
        /// created. Checks on this field's content therefore need string.IsNullOrEmpty or a length
        /// test, not a null comparison.
        /// </summary>
        [AccessedThroughProperty("TxtMdpVerrouPDF")]
        private TextBox _TxtMdpVerrouPDF;

        [AccessedThroughProperty("ChkLockPrint")]
        private CheckBox _ChkLockPrint;

        [AccessedThroughProperty("BtnPlus")]
        private vButton _BtnPlus;

        [AccessedThroughProperty("Label14")]
        private Label _Label14;

        [AccessedThroughProperty("ChkOutilVerrouPDF")]
        private CheckBox _ChkOutilVerrouPDF;

        [AccessedThroughProperty("ChkSignatureNum")]
        private CheckBox _ChkSignatureNum;

        [AccessedThroughProperty("TxtMdpOutilLOckOuverturePDF")]
        private TextBox _TxtMdpOutilLOckOuverturePDF;

        [AccessedThroughProperty("ChkOutlBlocAouverturePdf")]
        private CheckBox _ChkOutlBlocAouverturePdf;

        [AccessedThroughProperty("ChkLockModif")]
        private CheckBox _ChkLockModif;

        [AccessedThroughProperty("TxtMDPCertif")]
        private TextBox _TxtMDPCertif;

        [AccessedThroughProperty("ChkNP_OuverturePdf_Final_auto")]
        private CheckBox _ChkNP_OuverturePdf_Final_auto;

        [AccessedThroughProperty("Label11")]
        private Label _Label11;

        [AccessedThroughProperty("Label12")]
        private Label _Label12;

        [AccessedThroughProperty("Label13")]
        private Label _Label13;

        /// <summary>
        /// A ComboBox reports SelectedIndex -1 when no item is chosen. When its DropDownStyle
        /// allows typing, Text can hold a value that matches no item in the list, so Text and
        /// SelectedItem are not interchangeable.
        /// </summary>
        [AccessedThroughProperty("txt_Chk_Pdf_Final_en_tete")]
        private ComboBox _txt_Chk_Pdf_Final_en_tete;

        [AccessedThroughProperty("txt_Chk_Pdf_Final_txt_filigrane")]
        private ComboBox _txt_Chk_Pdf_Final_txt_filigrane;

        [AccessedThroughProperty("txt_Chk_Pdf_Final_pied")]
        private ComboBox _txt_Chk_Pdf_Final_pied;

        [AccessedThroughProperty("Label22")]
        private Label _Label22;

        [AccessedThroughProperty("Label9")]
        private Label _Label9;

        [AccessedThroughProperty("txt_Chk_Pdf_Final_image_filigrane_centre")]
        private TextBox _txt_Chk_Pdf_Final_image_filigrane_centre;

        [AccessedThroughProperty("txt_Chk_Pdf_Final_image_filigrane")]
        private TextBox _txt_Chk_Pdf_Final_image_filigrane;

        [AccessedThroughProperty("btn_pdf_import_image_filigane_centre")]
        private vButton _btn_pdf_import_image_filigane_centre;

        [AccessedThroughProperty("btn_pdf_import_image_filigane")]
        private vButton _btn_pdf_import_image_filigane;

        [AccessedThroughProperty("Chk_Pdf_Final_pied")]
        private CheckBox _Chk_Pdf_Final_pied;

        /// <summary>
        /// The blank line between the attribute and the declaration does not detach it. C# applies
        /// an attribute to the next declaration regardless of whitespace, so this field is
        /// annotated like the others.
        /// </summary>
        [AccessedThroughProperty("Chk_Pdf_Final_en_tete")]

        private CheckBox _Chk_Pdf_Final_en_tete;

        [AccessedThroughProperty("Chk_Pdf_Final_txt_filigrane")]
        private CheckBox _Chk_Pdf_Final_txt_filigrane;

        [AccessedThroughProperty("Chk_Pdf_Final_image_filigrane_centre")]
        private CheckBox _Chk_Pdf_Final_image_filigrane_centre;

        [AccessedThroughProperty("Chk_Pdf_Final_image_filigrane")]
        private CheckBox _Chk_Pdf_Final_image_filigrane;

        [AccessedThroughProperty("Chk_Pdf_Final_txt_filigrane_pdf_2")]
        private CheckBox _Chk_Pdf_Final_txt_filigrane_pdf_2;

        [AccessedThroughProperty("BtnOuvAdmin")]
        private vButton _BtnOuvAdmin;

        [AccessedThroughProperty("TabPageDossier")]
        private vTabPage _TabPageDossier;

        [AccessedThroughProperty("ChkRapport_vierge")]
        private CheckBox _ChkRapport_vierge;

        [AccessedThroughProperty("LblNomDPEImprim")]
        private Label _LblNomDPEImprim;

        [AccessedThroughProperty("LblDpeAImprimer")]
        private Label _LblDpeAImprimer;

        [AccessedThroughProperty("ChkEffaceSignature")]
        private CheckBox _ChkEffaceSignature;

        [AccessedThroughProperty("ChkAjoutAttestation")]
        private CheckBox _ChkAjoutAttestation;

        [AccessedThroughProperty("ChkBoxClasserListe")]
        private CheckBox _ChkBoxClasserListe;

        /// <summary>
        /// Windows Forms makes RadioButtons with AutoCheck mutually exclusive only within the same
        /// parent container. Whether this one excludes RadioRadioLibreOfficeTerr depends on both
        /// being placed in the same container.
        /// </summary>
        [AccessedThroughProperty("RadioWordTerr")]
        private RadioButton _RadioWordTerr;

        [AccessedThroughProperty("RadioRadioLibreOfficeTerr")]
        private RadioButton _RadioRadioLibreOfficeTerr;

        [AccessedThroughProperty("PictureBox1")]
        private PictureBox _PictureBox1;

        [AccessedThroughProperty("BtnActualiserTer")]
        private vButton _BtnActualiserTer;

        [AccessedThroughProperty("BtnAjoutTerr")]
        private vButton _BtnAjoutTerr;

        [AccessedThroughProperty("BtnOuvrirTer")]
        private vButton _BtnOuvrirTer;

        [AccessedThroughProperty("BtnGenRappTerr")]
        private vButton _BtnGenRappTerr;

        [AccessedThroughProperty("LblConstructionListe")]
        private Label _LblConstructionListe;

        [AccessedThroughProperty("TabPageDocoments")]
        private vTabPage _TabPageDocoments;

        [AccessedThroughProperty("ChkTousLesFichiersDoc")]
        private CheckBox _ChkTousLesFichiersDoc;

        [AccessedThroughProperty("Label5")]
        private Label _Label5;

        [AccessedThroughProperty("BtnActuDocAimpimer")]
        private vButton _BtnActuDocAimpimer;

        [AccessedThroughProperty("BtnX2")]
        private vButton _BtnX2;

        [AccessedThroughProperty("BtnMont")]
        private vButton _BtnMont;

        [AccessedThroughProperty("BtnSuppliste")]
        private vButton _BtnSuppliste;

        [AccessedThroughProperty("BtnDesc")]
        private vButton _BtnDesc;

        [AccessedThroughProperty("BtnAjoutWSelect")]
        private vButton _BtnAjoutWSelect;

        [AccessedThroughProperty("LblRapportsgeneres")]
        private Label _LblRapportsgeneres;

        [AccessedThroughProperty("BtnsuppdocW")]
        private vButton _BtnsuppdocW;

        [AccessedThroughProperty("BtnOuvertureRep")]
        private vButton _BtnOuvertureRep;

        [AccessedThroughProperty("BtnPrintDocWSelect")]
        private vButton _BtnPrintDocWSelect;

        [AccessedThroughProperty("BtnOuvrirDocWord")]
        private vButton _BtnOuvrirDocWord;

        [AccessedThroughProperty("TabPageAdministratif")]
        private vTabPage _TabPageAdministratif;

        [AccessedThroughProperty("PicBox")]
        private PictureBox _PicBox;

        [AccessedThroughProperty("BtnAjoutdoc")]
        private vButton _BtnAjoutdoc;

        [AccessedThroughProperty("BtnAjoutAdmin")]
        private vButton _BtnAjoutAdmin;

        [AccessedThroughProperty("BtnActualiser")]
        private vButton _BtnActualiser;

        [AccessedThroughProperty("RadioWord")]
        private RadioButton _RadioWord;

        [AccessedThroughProperty("RadioLibreOffice")]
        private RadioButton _RadioLibreOffice;

        [AccessedThroughProperty("BtnGenrapportsAdmin")]
        private vButton _BtnGenrapportsAdmin;

        /// <summary>
        /// A tab control holds its pages. The vTabPage fields declared around it are separate
        /// references to those pages, so removing a page from the control does not null these
        /// fields.
        /// </summary>
        [AccessedThroughProperty("TabCtrl")]
        private vTabControl _TabCtrl;

        [AccessedThroughProperty("TabPageConversionPDF")]
        private vTabPage _TabPageConversionPDF;

        [AccessedThroughProperty("TxtStatut")]
        private TextBox _TxtStatut;

        [AccessedThroughProperty("ChkTousLesFichiersAconv")]
        private CheckBox _ChkTousLesFichiersAconv;

        [AccessedThroughProperty("LnkLblPDFNotice")]
        private LinkLabel _LnkLblPDFNotice;

        [AccessedThroughProperty("LnkLblPDF")]
        private LinkLabel _LnkLblPDF;

        [AccessedThroughProperty("BtnEnlevDocAConv")]
        private vButton _BtnEnlevDocAConv;

        [AccessedThroughProperty("BtnTous")]
        private vButton _BtnTous;

        [AccessedThroughProperty("BtnAjtDocAConv")]
        private vButton _BtnAjtDocAConv;

        [AccessedThroughProperty("BtnactudocGen")]
        private vButton _BtnactudocGen;

        [AccessedThroughProperty("BtnGenerePDF")]
        private vButton _BtnGenerePDF;

        [AccessedThroughProperty("BtnAucun")]
        private vButton _BtnAucun;

        [AccessedThroughProperty("Lbl_avertissement_logiciel_pdf")]
        private Label _Lbl_avertissement_logiciel_pdf;

        [AccessedThroughProperty("LblTitreNovaConversion")]
        private Label _LblTitreNovaConversion;

        [AccessedThroughProperty("TabPagePDFfinal")]
        private vTabPage _TabPagePDFfinal;

        [AccessedThroughProperty("PnlOption")]
        private Panel _PnlOption;

        [AccessedThroughProperty("ChkPDFFinalPdf")]
        private CheckBox _ChkPDFFinalPdf;

        [AccessedThroughProperty("BtnSupp_DTGV_PDFFinal_Liste_Attestations")]
        private vButton _BtnSupp_DTGV_PDFFinal_Liste_Attestations;

        [AccessedThroughProperty("BtnVoirAttestation")]
        private vButton _BtnVoirAttestation;

        [AccessedThroughProperty("Bnt_DDT_Intercal")]
        private vButton _Bnt_DDT_Intercal;

        [AccessedThroughProperty("BtnDescendFinal")]
        private vButton _BtnDescendFinal;

        [AccessedThroughProperty("BtnSupplistefinal")]
        private vButton _BtnSupplistefinal;

        [AccessedThroughProperty("BtnMontFinal")]
        private vButton _BtnMontFinal;

        [AccessedThroughProperty("BtnVider_DTGV_PDFFinal_Liste_A_Fusionnee")]
        private vButton _BtnVider_DTGV_PDFFinal_Liste_A_Fusionnee;

        [AccessedThroughProperty("ChkPDFFinalTousLesFichiers")]
        private CheckBox _ChkPDFFinalTousLesFichiers;

        [AccessedThroughProperty("BtnSupp_DTGV_PDFFinal_Liste_Documents")]
        private vButton _BtnSupp_DTGV_PDFFinal_Liste_Documents;

        [AccessedThroughProperty("BtnActuPDFFinal")]
        private vButton _BtnActuPDFFinal;

        [AccessedThroughProperty("TabPageEnvoiRapports")]
        private vTabPage _TabPageEnvoiRapports;

        /// <summary>
        /// A TreeView keeps a node's checkbox state and its selection separately. Code that reacts
        /// to clicks has to tell a click on a node's box apart from a click on its label, which the
        /// Tree_ flags further down are named for.
        /// </summary>
        [AccessedThroughProperty("Tree_Envoie_des_Rapports")]
        private TreeView _Tree_Envoie_des_Rapports;

        [AccessedThroughProperty("BtnSuppEnvoi")]
        private vButton _BtnSuppEnvoi;

        [AccessedThroughProperty("btnOuvrirfichiersEnvois")]
        private vButton _btnOuvrirfichiersEnvois;

        [AccessedThroughProperty("BtnOuvrirRepEnvoi")]
        private vButton _BtnOuvrirRepEnvoi;

        [AccessedThroughProperty("PnlMsg_Impression_en_cours")]
        private Panel _PnlMsg_Impression_en_cours;

        /// <summary>
        /// Because of the alias in the using directives, ToolTip here always resolves to
        /// System.Windows.Forms.ToolTip, even though other imported namespaces are also in scope.
        /// </summary>
        [AccessedThroughProperty("ToolTip1")]
        private ToolTip _ToolTip1;

        [AccessedThroughProperty("TabCtrlEnvoi")]
        private vTabControl _TabCtrlEnvoi;

        [AccessedThroughProperty("TabCtrlEnvoi_Mails")]
        private vTabPage _TabCtrlEnvoi_Mails;

        [AccessedThroughProperty("TxtSujetMsg")]
        private TextBox _TxtSujetMsg;

        [AccessedThroughProperty("TxtMsg")]
        private TextBox _TxtMsg;

        [AccessedThroughProperty("TxtAdressMail")]
        private TextBox _TxtAdressMail;

        [AccessedThroughProperty("Label3")]
        private Label _Label3;

        [AccessedThroughProperty("BtnChargerModel")]
        private vButton _BtnChargerModel;

        [AccessedThroughProperty("Label4")]
        private Label _Label4;

        [AccessedThroughProperty("BtnSavModel")]
        private vButton _BtnSavModel;

        [AccessedThroughProperty("Label15")]
        private Label _Label15;

        [AccessedThroughProperty("btnGenDeprapport")]
        private vButton _btnGenDeprapport;

        [AccessedThroughProperty("BtnEnvoiMail")]
        private vButton _BtnEnvoiMail;

        [AccessedThroughProperty("TabCtrlEnvoi_Rensanor")]
        private vTabPage _TabCtrlEnvoi_Rensanor;

        [AccessedThroughProperty("BtnChamp_publi")]
        private vButton _BtnChamp_publi;

        [AccessedThroughProperty("BtnChamp_publiTer")]
        private vButton _BtnChamp_publiTer;

        /// <summary>
        /// Rows in this grid hold their own cell values. The typed column fields that follow, such
        /// as the check, name and code columns, are references to the grid's column objects and are
        /// useful for reading cells by column rather than by index.
        /// </summary>
        [AccessedThroughProperty("DTGV_Modeles_Admin")]
        private DataGridView _DTGV_Modeles_Admin;

        [AccessedThroughProperty("DTGV_Modeles_Terrain")]
        private DataGridView _DTGV_Modeles_Terrain;

        [AccessedThroughProperty("DTGV_Liste_Documents_Pour_Imprimer")]
        private DataGridView _DTGV_Liste_Documents_Pour_Imprimer;

        /// <summary>
        /// Cells in a DataGridViewImageColumn display an Image. When a cell's value is null, the
        /// grid draws the column's default image rather than a blank, unless the column is
        /// configured otherwise.
        /// </summary>
        [AccessedThroughProperty("DTGV_Liste_Documents_Pour_Imprimer_Icone")]
        private DataGridViewImageColumn _DTGV_Liste_Documents_Pour_Imprimer_Icone;

        [AccessedThroughProperty("DataGridViewTextBoxColumn1")]
        private DataGridViewTextBoxColumn _DataGridViewTextBoxColumn1;

        /// <summary>
        /// An ImageList copies each added image into its own collection at its configured
        /// ImageSize. Images are addressed by index or key, so reordering the list shifts every
        /// index-based reference.
        /// </summary>
        [AccessedThroughProperty("ImageListIcones")]
        private ImageList _ImageListIcones;

        [AccessedThroughProperty("DTGV_Liste_Documents_A_Imprimer")]
        private DataGridView _DTGV_Liste_Documents_A_Imprimer;

        [AccessedThroughProperty("DTGV_Liste_Documents_A_Imprimer_Image")]
        private DataGridViewImageColumn _DTGV_Liste_Documents_A_Imprimer_Image;

        [AccessedThroughProperty("DTGV_Liste_Documents_A_Imprimer_Nom")]
        private DataGridViewTextBoxColumn _DTGV_Liste_Documents_A_Imprimer_Nom;

        [AccessedThroughProperty("DTGV_ConversionPDF_Liste_Documents")]
        private DataGridView _DTGV_ConversionPDF_Liste_Documents;

        [AccessedThroughProperty("DTGV_ConversionPDF_Liste_Documents_Image")]
        private DataGridViewImageColumn _DTGV_ConversionPDF_Liste_Documents_Image;

        [AccessedThroughProperty("DTGV_ConversionPDF_Liste_Documents_Nom")]
        private DataGridViewTextBoxColumn _DTGV_ConversionPDF_Liste_Documents_Nom;

        [AccessedThroughProperty("DTGV_ConversionPDF_Liste_Documents_A_convertir")]
        private DataGridView _DTGV_ConversionPDF_Liste_Documents_A_convertir;

        [AccessedThroughProperty("DTGV_PDFFinal_Liste_A_Fusionnee")]
        private DataGridView _DTGV_PDFFinal_Liste_A_Fusionnee;

        [AccessedThroughProperty("DTGV_PDFFinal_Liste_Attestations")]
        private DataGridView _DTGV_PDFFinal_Liste_Attestations;

        [AccessedThroughProperty("DataGridViewImageColumn2")]
        private DataGridViewImageColumn _DataGridViewImageColumn2;

        [AccessedThroughProperty("DataGridViewTextBoxColumn3")]
        private DataGridViewTextBoxColumn _DataGridViewTextBoxColumn3;

        [AccessedThroughProperty("DTGV_PDFFinal_Liste_Documents")]
        private DataGridView _DTGV_PDFFinal_Liste_Documents;

        [AccessedThroughProperty("DataGridViewImageColumn1")]
        private DataGridViewImageColumn _DataGridViewImageColumn1;

        [AccessedThroughProperty("DataGridViewTextBoxColumn2")]
        private DataGridViewTextBoxColumn _DataGridViewTextBoxColumn2;

        /// <summary>
        /// This is one of five ImageLists declared together. Each can have a different ImageSize,
        /// and an icon index is meaningful only for the list it was taken from.
        /// </summary>
        [AccessedThroughProperty("Imglstgrd")]
        private ImageList _Imglstgrd;

        [AccessedThroughProperty("ImgLst")]
        private ImageList _ImgLst;

        [AccessedThroughProperty("ImageLMoy")]
        private ImageList _ImageLMoy;

        [AccessedThroughProperty("ImgLstPetit")]
        private ImageList _ImgLstPetit;

        [AccessedThroughProperty("ImgLstTree")]
        private ImageList _ImgLstTree;
        [AccessedThroughProperty("Btn_Envoie_mail_Actualiser")]
        private vButton _Btn_Envoie_mail_Actualiser;

        [AccessedThroughProperty("Btn_TerrNode_Selectionner_PDF")]
        private vButton _Btn_TerrNode_Selectionner_PDF;

        [AccessedThroughProperty("ChkEnvoiAutres")]
        private CheckBox _ChkEnvoiAutres;

        [AccessedThroughProperty("ChkEnvoipdf")]
        private CheckBox _ChkEnvoipdf;

        [AccessedThroughProperty("chkEnvoiWord")]
        private CheckBox _chkEnvoiWord;

        [AccessedThroughProperty("DTGV_PDFFinal_Liste_A_Fusionnee_Image")]
        private DataGridViewImageColumn _DTGV_PDFFinal_Liste_A_Fusionnee_Image;

        [AccessedThroughProperty("DTGV_PDFFinal_Liste_A_Fusionnee_Name")]
        private DataGridViewTextBoxColumn _DTGV_PDFFinal_Liste_A_Fusionnee_Name;

        [AccessedThroughProperty("ChkEnvoiTousLesFichiers")]
        private CheckBox _ChkEnvoiTousLesFichiers;

        [AccessedThroughProperty("PnlMsg_Conversion_en_cours")]
        private Panel _PnlMsg_Conversion_en_cours;

        [AccessedThroughProperty("DTGV_ConversionPDF_Liste_Documents_A_convertir_Image")]
        private DataGridViewImageColumn _DTGV_ConversionPDF_Liste_Documents_A_convertir_Image;

        [AccessedThroughProperty("DTGV_ConversionPDF_Liste_Documents_A_convertir_Nom")]
        private DataGridViewTextBoxColumn _DTGV_ConversionPDF_Liste_Documents_A_convertir_Nom;

        [AccessedThroughProperty("Chk_Fichier_de_page_paires_uniuqment")]
        private CheckBox _Chk_Fichier_de_page_paires_uniuqment;

        [AccessedThroughProperty("Btn_Certificat_Sous_Traitance")]
        private vButton _Btn_Certificat_Sous_Traitance;

        [AccessedThroughProperty("Btn_Certificat_Sous_Traitance2")]
        private vButton _Btn_Certificat_Sous_Traitance2;

        [AccessedThroughProperty("Bnt_DDT")]
        private vButton _Bnt_DDT;
        [AccessedThroughProperty("ChkBoxClasserListeAdmin")]
        private CheckBox _ChkBoxClasserListeAdmin;

        [AccessedThroughProperty("VTabControl_Option_PDF")]
        private vTabControl _VTabControl_Option_PDF;

        [AccessedThroughProperty("VTabPage_Option_PDF_standard")]
        private vTabPage _VTabPage_Option_PDF_standard;

        [AccessedThroughProperty("VTabPage_Option_PDF_plus")]
        private vTabPage _VTabPage_Option_PDF_plus;

        [AccessedThroughProperty("TabCtrlEnvoi_SMS")]
        private vTabPage _TabCtrlEnvoi_SMS;

        [AccessedThroughProperty("btn_SMS_SuppFichier")]
        private vButton _btn_SMS_SuppFichier;

        [AccessedThroughProperty("btn_SMS_Envoyer")]
        private vButton _btn_SMS_Envoyer;

        [AccessedThroughProperty("Txt_SMS_fichier")]
        private TextBox _Txt_SMS_fichier;

        [AccessedThroughProperty("Lbl_SMS_Fichier")]
        private Label _Lbl_SMS_Fichier;

        [AccessedThroughProperty("Lbl_SMS_Message")]
        private Label _Lbl_SMS_Message;

        [AccessedThroughProperty("Lbl_SMS_Numero")]
        private Label _Lbl_SMS_Numero;

        [AccessedThroughProperty("Txt_SMS_Notes")]
        private TextBox _Txt_SMS_Notes;

        [AccessedThroughProperty("Txt_SMS_Numero")]
        private TextBox _Txt_SMS_Numero;

        [AccessedThroughProperty("Lbl_Passage_en_docx")]
        private Label _Lbl_Passage_en_docx;



        [AccessedThroughProperty("Link_Office2007PDF")]
        private LinkLabel _Link_Office2007PDF;



        /// <summary>
        /// Fully qualified because System.Threading is also imported and has its own Timer, which
        /// would make an unqualified name ambiguous. This Windows Forms timer raises Tick on the UI
        /// thread, so its handler can touch controls without Invoke.
        /// </summary>
        [AccessedThroughProperty("Timer_MAJ_Modeles")]
        private System.Windows.Forms.Timer _Timer_MAJ_Modeles;

        [AccessedThroughProperty("Btn_LibreOfficeTerrain")]
        private vButton _Btn_LibreOfficeTerrain;

        [AccessedThroughProperty("Btn_LibreOffice")]
        private vButton _Btn_LibreOffice;

        [AccessedThroughProperty("Btn_WarningDOC")]
        private vButton _Btn_WarningDOC;

        [AccessedThroughProperty("Btn_WarningDOC2")]
        private vButton _Btn_WarningDOC2;

        /// <summary>
        /// Cells in a DataGridViewCheckBoxColumn hold a bool, or null on a new row. A click changes
        /// the cell only in edit mode; the value is committed when the cell loses focus or
        /// CommitEdit is called, so reading it right after the click can return the old state.
        /// </summary>
        [AccessedThroughProperty("DTGV_Modeles_Admin_Chk")]
        private DataGridViewCheckBoxColumn _DTGV_Modeles_Admin_Chk;

        [AccessedThroughProperty("DTGV_Modeles_Admin_Type_rapport")]
        private DataGridViewTextBoxColumn _DTGV_Modeles_Admin_Type_rapport;

        [AccessedThroughProperty("DTGV_Modeles_Admin_Nom")]
        private DataGridViewTextBoxColumn _DTGV_Modeles_Admin_Nom;

        [AccessedThroughProperty("DTGV_Modeles_Admin_Nom_Fichier")]
        private DataGridViewTextBoxColumn _DTGV_Modeles_Admin_Nom_Fichier;

        [AccessedThroughProperty("DTGV_Modeles_Admin_Code")]
        private DataGridViewTextBoxColumn _DTGV_Modeles_Admin_Code;

        [AccessedThroughProperty("DTGV_Modeles_Admin_Statut")]
        private DataGridViewTextBoxColumn _DTGV_Modeles_Admin_Statut;

        [AccessedThroughProperty("DTGV_Modeles_Admin_erreur")]
        private DataGridViewTextBoxColumn _DTGV_Modeles_Admin_erreur;

        [AccessedThroughProperty("DTGV_Modeles_Admin_Ico")]
        private DataGridViewImageColumn _DTGV_Modeles_Admin_Ico;

        /// <summary>
        /// Mirrors the admin grid's check column on the terrain grid. The two columns are distinct
        /// objects, so a change to one grid's check state never appears in the other.
        /// </summary>
        [AccessedThroughProperty("DTGV_Modeles_Terrain_Chk")]
        private DataGridViewCheckBoxColumn _DTGV_Modeles_Terrain_Chk;

        [AccessedThroughProperty("DTGV_Modeles_Terrain_Type_rapport")]
        private DataGridViewTextBoxColumn _DTGV_Modeles_Terrain_Type_rapport;

        [AccessedThroughProperty("DTGV_Modeles_Terrain_Nom")]
        private DataGridViewTextBoxColumn _DTGV_Modeles_Terrain_Nom;

        [AccessedThroughProperty("DTGV_Modeles_Terrain_Nom_Fichier")]
        private DataGridViewTextBoxColumn _DTGV_Modeles_Terrain_Nom_Fichier;

        [AccessedThroughProperty("DTGV_Modeles_Terrain_Code")]
        private DataGridViewTextBoxColumn _DTGV_Modeles_Terrain_Code;

        [AccessedThroughProperty("DTGV_Modeles_Terrain_Statut")]
        private DataGridViewTextBoxColumn _DTGV_Modeles_Terrain_Statut;

        [AccessedThroughProperty("DTGV_Modeles_Terrain_Ico")]
        private DataGridViewImageColumn _DTGV_Modeles_Terrain_Ico;

        [AccessedThroughProperty("DTGV_Modeles_Terrain_erreur")]
        private DataGridViewTextBoxColumn _DTGV_Modeles_Terrain_erreur;

        /// <summary>
        /// Unlike almost every other button field here, this is a standard
        /// System.Windows.Forms.Button rather than a VIBlend vButton. Its properties and events
        /// follow the standard control API.
        /// </summary>
        [AccessedThroughProperty("btnCarnet_Loc")]
        private System.Windows.Forms.Button _btnCarnet_Loc;

        [AccessedThroughProperty("Pnl_rensanor_v2")]
        private System.Windows.Forms.Panel _Pnl_rensanor_v2;

        /// <summary>
        /// The fully qualified type is the same vButton used unqualified elsewhere, through the
        /// VIBlend.WinForms.Controls import.
        /// </summary>
        [AccessedThroughProperty("Btn_Rensanor_V2_Envoie_Mails")]
        private VIBlend.WinForms.Controls.vButton _Btn_Rensanor_V2_Envoie_Mails;

        [AccessedThroughProperty("Btn_Rensanor_V2_Envoie_Fichiers")]
        private VIBlend.WinForms.Controls.vButton _Btn_Rensanor_V2_Envoie_Fichiers;

        [AccessedThroughProperty("Lbl_RensanorV2_Label6")]
        private Label _Lbl_RensanorV2_Label6;
        [AccessedThroughProperty("Btn_Rensanor_V2_Connexion")]
        private VIBlend.WinForms.Controls.vButton _Btn_Rensanor_V2_Connexion;
        [AccessedThroughProperty("Lbl_RensanorV2_Label2")]
        private System.Windows.Forms.Label _Lbl_RensanorV2_Label2;

        [AccessedThroughProperty("Lbl_RensanorV2_Label1")]
        private Label _Lbl_RensanorV2_Label1;
        [AccessedThroughProperty("Chk_Rensanor_V2_Fichier_sans_confirmation")]
        private System.Windows.Forms.CheckBox _Chk_Rensanor_V2_Fichier_sans_confirmation;

        [AccessedThroughProperty("Btn_Rensanor_V2_Connexion_Option")]
        private VIBlend.WinForms.Controls.vButton _Btn_Rensanor_V2_Connexion_Option;

        /// <summary>
        /// This image column, like DataGridViewImageColumn4 below it, has only a generic name.
        /// Which grid owns it follows from where it is added, not from the field.
        /// </summary>
        [AccessedThroughProperty("DataGridViewImageColumn3")]
        private DataGridViewImageColumn _DataGridViewImageColumn3;

        [AccessedThroughProperty("DataGridViewImageColumn4")]
        private DataGridViewImageColumn _DataGridViewImageColumn4;

        [AccessedThroughProperty("Label7")]
        private Label _Label7;
        [AccessedThroughProperty("Txt_Nom_PDF_DEFAUT")]
        private System.Windows.Forms.TextBox _Txt_Nom_PDF_DEFAUT;
        [AccessedThroughProperty("Chk_Rensanor_V2_Envoie_NOTAIRE")]
        private System.Windows.Forms.CheckBox _Chk_Rensanor_V2_Envoie_NOTAIRE;

        [AccessedThroughProperty("BtnGenerePDF_Web")]
        private VIBlend.WinForms.Controls.vButton _BtnGenerePDF_Web;

        [AccessedThroughProperty("Chk_Conversion_PDF_Web")]
        private System.Windows.Forms.CheckBox _Chk_Conversion_PDF_Web;

        [AccessedThroughProperty("BtnNOTAIRE")]
        private VIBlend.WinForms.Controls.vButton _BtnNOTAIRE;

        /// <summary>
        /// A LinkLabel raises LinkClicked rather than acting on its own, so clicking does nothing
        /// until a handler is attached.
        /// </summary>
        [AccessedThroughProperty("Lbl_EXTRANET_Info_emails")]
        private LinkLabel _Lbl_EXTRANET_Info_emails;
        [AccessedThroughProperty("btnImprimerfichiersEnvois")]
        private vButton _btnImprimerfichiersEnvois;

        [AccessedThroughProperty("Btn_telecharger_modele_de_rapport")]
        private vButton _Btn_telecharger_modele_de_rapport;

        [AccessedThroughProperty("Label_Office2")]
        private Label _Label_Office2;

        [AccessedThroughProperty("Label_Office")]
        private Label _Label_Office;

        [AccessedThroughProperty("LblFiltre")]
        private Label _LblFiltre;

        [AccessedThroughProperty("TxtFiltreTableau")]
        private TextBox _TxtFiltreTableau;

        [AccessedThroughProperty("TxtFilterTerrain")]
        private TextBox _TxtFilterTerrain;

        [AccessedThroughProperty("Label1")]
        private Label _Label1;
        /// <summary>
        /// Starts false on every instance. It is a plain field with no change notification, so only
        /// code that reads it sees its value.
        /// </summary>
        private bool _formLoaded;
        /// <summary>
        /// Declared without the AccessedThroughProperty attribute, unlike the control fields around
        /// it, so it has no property wrapper to route assignments through.
        /// </summary>
        private Label lblBloquage;

        [AccessedThroughProperty("LnklblBloquage")]
        private LinkLabel _LnklblBloquage;
        /// <summary>
        /// Both Tree_ flags are plain bools starting false. They carry state between separate tree
        /// event handler calls, so a handler that sets one and exits early leaves it set for the
        /// next event.
        /// </summary>
        private bool Tree_Click_Sur_Case_devant_Tree_fait_avant_click_sur_texte;

        private bool Tree_VerrouMAj;
        /// <summary>
        /// Internal and uninitialized, so it is null, not an empty string, until assigned.
        /// Concatenating it is safe, but calling a string method on it before assignment throws.
        /// </summary>
        internal string TxtRensanor;

        /// <summary>
        /// This and the following _nb_fichier_ counters are ints starting at 0. Nothing here keeps
        /// them consistent with the actual folder contents, so they are only as current as the last
        /// code that updated them.
        /// </summary>
        private int _nb_fichier_dansdossiersListeRapport_Pour_Imprimer;

        private int _nb_fichier_dansdossiersListe_Doc_a_convertir_en_pdf;





        private int _nb_fichier_dansdossiersPdfFinal;

        private int _nb_fichier_dansdossiersEnvoiRapports;

        /// <summary>
        /// An IContainer disposes every component added to it when the container itself is
        /// disposed. Non-visual parts such as timers, tooltips and image lists are typically tied
        /// to the form's lifetime through it.
        /// </summary>
        private System.ComponentModel.IContainer components;

        private bool _message_avertissement_libre_office;

        /// <summary>
        /// Starts false. Like _actualisation_en_cours at the end of the class, it is a plain bool
        /// with no locking, so it only coordinates code running on a single thread.
        /// </summary>
        private bool _modif_en_cours;
        /// <summary>
        /// Public and created empty with the form, so it is never null after construction unless a
        /// caller replaces it. List&lt;string&gt; accepts duplicates, and Contains compares strings
        /// ordinally with case sensitivity. For example, ".PDF" and ".pdf" count as different
        /// entries.
        /// </summary>
        public System.Collections.Generic.List<string> Liste_Extensions_Deja_Ajoutees = new System.Collections.Generic.List<string>();

        /// <summary>
        /// DateAndTime.Timer returns the seconds elapsed since midnight as a double. A form created
        /// at 14:30:00 stores 52200.0 here. The value wraps to near 0 at midnight, so differences
        /// between two stamps are meaningful only within the same day.
        /// </summary>
        private double DTGV_Liste_Documents_Pour_Imprimer_Dernier_click = DateAndTime.Timer;

        /// <summary>
        /// Each grid has its own stamp, so a click on one grid never changes the timing recorded
        /// for another. All eight start at the same construction time.
        /// </summary>
        private double DTGV_Liste_Documents_A_Imprimer_Dernier_click = DateAndTime.Timer;

        private double DTGV_ConversionPDF_Liste_Documents_Dernier_click = DateAndTime.Timer;

        private double DTGV_ConversionPDF_Liste_Documents_A_convertir_Dernier_click = DateAndTime.Timer;

        private double DTGV_PDFFinal_Liste_Documents_Dernier_click = DateAndTime.Timer;

        private double DTGV_PDFFinal_Liste_Attestations_Dernier_click = DateAndTime.Timer;

        private double DTGV_PDFFinal_Liste_A_Fusionnee_Dernier_click = DateAndTime.Timer;

        /// <summary>
        /// This is a third private context menu, alongside MenuPrive and
        /// Menu_Certificat_Sous_Traitance. It is null until created and independent of the other
        /// two, so items added to one never appear in the others.
        /// </summary>
        ContextMenuStrip MenuPrive_BtnSavModel;


        /// <summary>
        /// Same time-of-day stamp as the grid fields, but for the tree control. It holds 0 to 86400
        /// seconds and is set once at construction until code overwrites it.
        /// </summary>
        private double Tree_Envoie_des_Rapports_click = DateAndTime.Timer;

        /// <summary>
        /// Null until a node has been recorded. Comparisons against a node's text or path must
        /// handle the initial null, which no node value will equal.
        /// </summary>
        private string _last_tree_node_selected;

        private bool _actualisation_en_cours;
    }
}
