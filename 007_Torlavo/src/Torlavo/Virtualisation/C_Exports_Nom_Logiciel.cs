/*
 * Holds a fixed table of export identifiers as public static string fields, and the static
 * constructor fills all of them in one pass the first time the class is touched. Each field name
 * is only a code-side handle. Other code reads the string the field holds, and that string often
 * differs from the name in prefix, case or separators. Most values take the form prefix, double
 * underscore, suffix, but some use single underscores or none at all. Nothing in the class reads
 * or compares the values; it only supplies them.
 */
namespace Torlavo.Virtualisation
{
  /// <summary>
  /// Fields are grouped by the text before the double underscore in their names, and the
  /// constructor assigns them in the same grouped order. The group in a field's name does not
  /// always match the prefix of its value, so read the assignment before relying on either.
  /// </summary>
  public class C_Exports_Nom_Logiciel
  {
    /// <summary>
    /// The ADX__ fields hold values that begin with "ADServices__", not "ADX__". Any code that
    /// splits a value on its first double underscore gets "ADServices" as the group for all of
    /// them.
    /// </summary>
    public static string ADX__CRM;
    public static string ADX__CRM2;
    public static string ADX__Amiante_Simple;
    public static string ADX__Amiante_Complet;
    public static string ADX__DPE_Conclusion;
    public static string ADX__DPE_CCTP;
    public static string ADX__DPE_GAZ_ELEC;
    public static string ADX__Amiante_Fiche_Exposition;
    public static string ADX__ClientSpe1;
    public static string ADX__ClientSpe2_GAZELEC;
    public static string ADX__ClientSpe3_Yxime;
    public static string ADX__ClientSpe4_LesResidences;
    public static string ADX__ClientSpe5_BSH;
    public static string ADX__ClientSpe6_QUEVILLY;
    public static string ADX__ClientSpe7_Amiante;
    public static string ADX__ClientVillogis_ZIP;
    public static string ADX__Orvitis_Amiante;
    public static string ADX__Alceane_DPE;
    public static string ADX__Harmonie_Habitat;
    public static string ADX__SEMMARIS;
    public static string ADX__Toit_Et_Joie;
    public static string ADX__Clesence;
    public static string ADX__Sequens;
    public static string ADX__Geoamiante;
    public static string ADX__La_Rochelle;
    public static string ADX__Grand_Est;
    public static string ADX__Export_Intent;
    public static string ADX__Domanys;
    public static string ADX__FinistereHabitat;
    public static string ADX__Empoussierement;
    public static string ADX__DPE_Complet;
    public static string ADX__DPE_SDISIMP;
    public static string ADX__HAP_Diamatys;
    public static string ADX__DPE_Clairsienne;
    public static string ADX__Momento;
    public static string ADX__Domial;
    public static string ADX__Pandopia;
    public static string ADX__TEGIA;
    public static string ADX__GED_TDF;
    public static string ADX__Plaine_Commune;
    /// <summary>
    /// Fields from here to the BELNOTIX group mostly hold a value spelled like their own name, but
    /// several exceptions follow. Check each assignment rather than assuming the name and the value
    /// are the same.
    /// </summary>
    public static string IDPE__DPE;
    public static string BHA__DPE;
    public static string Legimetrie__DPE;
    public static string COEFDIAG__DPE;
    public static string ACE_EXPERTISES__1_Amiante;
    public static string ACE_EXPERTISES__2_Amiante_Plus;
    public static string ANAPLOMB__Export_Amiante;
    /// <summary>
    /// Numbered names such as AADENA__1, AADENA__2 and DIAPRIM__1 carry no meaning of their own.
    /// Only the assigned value tells these entries apart.
    /// </summary>
    public static string AADENA__1;
    public static string AADENA__2;
    public static string INAURIS__Export;
    public static string DIAPRIM__1;
    public static string DIAPRIM__renommage;
    public static string ARCALIA__Excel;
    public static string Expertimmo__Excel;
    public static string HONY__Export_Amiante;
    public static string HONY__Export_DPE;
    public static string HONY__Export_Annexe3AAmiante;
    public static string PRODIAG__Export;
    public static string ABExpertises__Export;
    public static string DEvidence__ZIP;
    public static string CITAE__ZIP;
    public static string OMPatrice__Export;
    public static string DPPExpertHome__Export;
    public static string DPPExpertHome__Export_Amiante;
    public static string TUVSUD__Export_DPE1OPAC73;
    public static string TUVSUD__Export_DPE2IRA;
    public static string CASBA__DPE;
    public static string BureauVeritas__DPE;
    public static string BTP__DPE;
    public static string BTP__Amiante_NOVE;
    public static string BTP__Plomb_NOVE;
    public static string BTP__Amiante_Finistere;
    public static string BTP__ZIP_Harmonie;
    public static string BTP__PANDOPIA;
    public static string BTP__Direction;
    public static string BTP__Reside_Etudes;
    public static string PYRAMIDE__PANDOPIA;
    /// <summary>
    /// These names keep their numeric part as written, and the value repeats it unchanged.
    /// </summary>
    public static string ID6571__DPE;
    public static string ID4147__DPE;
    public static string ID4147__LOGEO;
    public static string MonDiagnostiqueur__Apporteur;
    public static string BUREAU__ETUDE_LEI_EXPOSITION;
    public static string BUREAU__ETUDE_LEI_CSV_GLH;
    /// <summary>
    /// The BELNOTIX__01 to BELNOTIX__12 numbers follow declaration order, not any order in the
    /// values. For example, BELNOTIX__04 is "BELNOTIX__FENTALIA" and BELNOTIX__10 is
    /// "BELNOTIX__APPROD". Look up the value rather than inferring it from the number.
    /// </summary>
    public static string BELNOTIX__01;
    public static string BELNOTIX__02;
    public static string BELNOTIX__03;
    /// <summary>
    /// This entry sits between BELNOTIX__03 and BELNOTIX__04 in both the field list and the
    /// constructor. Its position does not tie it to the BELNOTIX group.
    /// </summary>
    public static string Antilope__Export;
    public static string BELNOTIX__04;
    public static string BELNOTIX__05;
    public static string BELNOTIX__06;
    public static string BELNOTIX__07;
    public static string BELNOTIX__08;
    public static string BELNOTIX__09;
    /// <summary>
    /// BELNOTIX__Polygone_DPE falls between BELNOTIX__09 and BELNOTIX__10, so the numbered BELNOTIX
    /// fields are not a contiguous run in either the declarations or the constructor.
    /// </summary>
    public static string BELNOTIX__Polygone_DPE;
    public static string BELNOTIX__10;
    public static string BELNOTIX__11;
    public static string BELNOTIX__12;
    public static string BELNOTIX__13_NoveAmiante;
    public static string BELNOTIX__14_NovePlomb;
    public static string BELNOTIX__DPE_EXCEL;
    public static string BELNOTIX__IDF_HABITAT;
    public static string BELNOTIX__PANDOPIA;
    public static string ENERGIE_AUDIT__AUDIT_REGION;
    public static string CETEBAT__Export;
    public static string Ingediag__Export_Amiante;
    public static string Ingediag__Export_DPE;
    public static string Edifiance__Amiante;
    public static string Edifiance__IDFHabitat;
    public static string Edifiance__Export_ODM;
    public static string GlobalEXPERTISE__APrvlt;
    public static string GlobalEXPERTISE__Arras;
    public static string GlobalEXPERTISE__BDC_DPE;
    public static string FranceDignostics__Export;
    public static string ABConseil__Export;
    public static string Evnoto__Logirem_Amiante;
    public static string Evnoto__Logirem_PDF;
    public static string Evnoto__Habitat13;
    public static string Evnoto__Habitat77;
    public static string Evnoto__SyntheseDPE;
    public static string Evnoto__Alpes_Isere_Habitat;
    public static string Evnoto__AIHtdiag;
    public static string SLTP__Amiante_HAP;
    public static string BATISEXPERT__DPE_Sarthe_Habitat;
    public static string BATISEXPERT__CDC_HABITAT;
    public static string BATISEXPERT__DPE_CLIENT;
    public static string BATISEXPERT__Amiante_CLIENT;
    public static string Novodiag__Export_Anomalies;
    public static string MairieStHerblain__Export_Fiche_Travaux;
    public static string Cepari__DPECSV;
    public static string Cepari__Amiante;
    public static string Cepari__Plomb;
    public static string Cepari__DPESynthese;
    public static string Export_INKA_EXPERTISES__HERAULT_LOGEMENT;
    /// <summary>
    /// The Patrimoine__ group includes separate old and new Evnoto_Divers entries. Each one holds
    /// its own distinct value, so code that selects one by value will not match the other.
    /// </summary>
    public static string Patrimoine__SFG_SOPRA;
    public static string Patrimoine__Standard;
    public static string Patrimoine__Fentalia;
    public static string Patrimoine__MC;
    public static string Patrimoine__Evnoto_TDiag;
    public static string Patrimoine__Evnoto_Divers_old;
    public static string Patrimoine__Evnoto_Divers_new;
    public static string Patrimoine__Belnotix_DPE;
    public static string Patrimoine__Belnotix_GAZ;
    public static string Patrimoine__Chevalier_AmPB;
    public static string Patrimoine__PAGOMA;
    public static string Patrimoine__CDIM_TDiag_Amiante;
    public static string Patrimoine__TuvSud_DPE;
    public static string OPAC73__Export;
    public static string NMH__Export_Excel;
    public static string LNH__Export_Excel;
    public static string ICF__Export;
    public static string HABITAT__1;
    public static string HABITAT__DPE;
    public static string OPH__Meuse_text;
    public static string OPH__Meuse_Xls;
    public static string OPH__OISE_HABITAT;
    public static string OPH__LOGEAL1;
    public static string OPH__LOGEAL2;
    public static string OPH__SIA;
    public static string OPH__LMH;
    /// <summary>
    /// Fields from here through DIAGINFO and the Registre group mostly use single underscores in
    /// both the name and the value. A value such as "Stat_Infiltro" therefore has no
    /// double-underscore separator at all.
    /// </summary>
    public static string Stat_Infiltro;
    public static string Stat_Empoussierement;
    public static string Stat_Emp_DGS_SCOLA;
    public static string Stats_Radon;
    public static string Stats_Meuble;
    public static string Notaire_Ralbenex;
    public static string Notaire_Cytenor_XSD;
    public static string Notaire_Cytenor;
    public static string LABOCEA;
    public static string FIDI_XML;
    public static string DIAGINFO_ZIP_Amiante;
    public static string DIAGINFO_ZIP_AmianteAPTVX;
    public static string DIAGINFO_ZIP_elec;
    public static string DIAGINFO_ZIP_gaz;
    public static string DIAGINFO_ZIP_DPE;
    public static string DIAGINFO_ZIP_Plomb;
    public static string DIAGINFO_ZIP_COMPLET;
    public static string SOGELINK_ZIP;
    public static string Export_Grenoble_Habitat;
    /// <summary>
    /// Cepari_ZIP uses a single underscore, unlike the Cepari__ fields above, so its value does not
    /// share their "Cepari__" prefix.
    /// </summary>
    public static string Cepari_ZIP;
    public static string OPH__Cassiopae_XML_AmPbElecGaz_Dematerialise;
    public static string OPH__Cassiopae_XML_AmPbElecGaz_SimpleZIP;
    public static string OPH__Cassiopae_CSV_Dpe_Dematerialise;
    public static string OPH__Cassiopae_CSV_Dpe_SimpleZIP;
    public static string Registre_Stats_IKm;
    public static string Registre_Stats_PlombASN;
    public static string Registre_Stats_Amiante;
    public static string Registre_Stats_Certif;
    public static string Registre_Stats_SI_Amiante_DeclarationA;
    public static string Registre_Stats_SI_Amiante_MLAD;

    /// <summary>
    /// C# runs this static constructor once per application domain, before the first access to any
    /// static member. Because every field is assigned here rather than by an initializer, a reader
    /// outside the class always sees the assigned value on its first read. A field that is declared
    /// but left out of this list stays null.
    /// </summary>
    static C_Exports_Nom_Logiciel() {
      // The assignments follow the declaration order. Keeping that order makes it easy to confirm
      // that each newly declared field also gets a value here.
      ADX__CRM = "ADServices__CRM";
      ADX__CRM2 = "ADServices__CRM_2";
      // ADX values use hyphens after the separator, as in "ADServices__Amiante-Simple". Splitting
      // on "__" keeps "Amiante-Simple" together as one suffix.
      ADX__Amiante_Simple = "ADServices__Amiante-Simple";
      ADX__Amiante_Complet = "ADServices__Amiante-Complet";
      ADX__DPE_Conclusion = "ADServices__DPE-Conclusion";
      ADX__DPE_CCTP = "ADServices__DPE-CCTP";
      ADX__DPE_GAZ_ELEC = "ADServices__DPE-GAZ_ELEC";
      ADX__Amiante_Fiche_Exposition = "ADServices__Amiante-Fiche_Exposition";
      ADX__ClientSpe1 = "ADServices__Client-Specif1";
      ADX__ClientSpe2_GAZELEC = "ADServices__Client-Specif2-GAZELEC";
      ADX__ClientSpe3_Yxime = "ADServices__Client-Specif3-Yxime";
      ADX__ClientSpe4_LesResidences = "ADServices__Client-Specif4-LesResidences";
      ADX__ClientSpe5_BSH = "ADServices__Client-Specif5_BSH";
      ADX__ClientSpe6_QUEVILLY = "ADServices__Client-Specif6_QUEVILLY";
      ADX__ClientSpe7_Amiante = "ADServices__Client-Specif7_Amiante";
      // The value reorders the name's words: ADX__ClientVillogis_ZIP holds
      // "ADServices__Client-ZIP_Amiante_Villogis", and the value's suffix contains "Amiante",
      // which the field name lacks.
      ADX__ClientVillogis_ZIP = "ADServices__Client-ZIP_Amiante_Villogis";
      ADX__Orvitis_Amiante = "ADServices__Client-Orvitis_CERFA";
      ADX__Alceane_DPE = "ADServices__Alceane-DPE";
      ADX__Harmonie_Habitat = "ADServices__HarmonieHabitat";
      ADX__SEMMARIS = "ADServices__SEMMARIS";
      ADX__Toit_Et_Joie = "ADServices__ToitEtJoie";
      ADX__Clesence = "ADServices__CLESENCE";
      ADX__Sequens = "ADServices__SEQUENS";
      ADX__Geoamiante = "ADServices__GEOAMIANTE";
      ADX__La_Rochelle = "ADServices__LaRochelle";
      ADX__Grand_Est = "ADServices__GrandEst";
      ADX__Export_Intent = "ADServices__Export_Intent";
      ADX__Domanys = "ADServices__Domanys";
      ADX__FinistereHabitat = "ADServices__FINISTERE_HABITAT";
      ADX__Empoussierement = "ADServices__AES_Empoussierement";
      // The value's suffix is "DPE-Mise-A-Jour", not "DPE-Complet", so looking up this entry by
      // the text of its field name fails.
      ADX__DPE_Complet = "ADServices__DPE-Mise-A-Jour";
      ADX__DPE_SDISIMP = "ADServices__SDIS35_IMPORT";
      ADX__HAP_Diamatys = "ADServices__HAP_DIAMATYS";
      ADX__DPE_Clairsienne = "ADServices__DPE_CLAIRSIENNE";
      ADX__Momento = "ADServices__Momento";
      ADX__Domial = "ADServices__DOMIAL";
      ADX__Pandopia = "ADServices__PANDOPIA";
      ADX__TEGIA = "ADServices__TEGIA";
      ADX__GED_TDF = "ADServices__GED_TDF";
      ADX__Plaine_Commune = "ADServices__PLAINE_COMMUNE";
      IDPE__DPE = "IDPE__DPE";
      BHA__DPE = "BHA__DPE";
      Legimetrie__DPE = "Legimetrie__DPE";
      COEFDIAG__DPE = "COEFDIAG__DPE";
      ACE_EXPERTISES__1_Amiante = "ACE_EXPERTISES__1_Amiante";
      ACE_EXPERTISES__2_Amiante_Plus = "ACE_EXPERTISES__2_Amiante_Plus";
      ANAPLOMB__Export_Amiante = "ANAPLOMB__Export_Amiante";
      AADENA__1 = "AADENA__Export_Fibre";
      AADENA__2 = "AADENA__Export_Legionelle";
      INAURIS__Export = "INAURIS__Export";
      // The value is just "DIAPRIM", with no separator. Splitting it on "__" yields a single part,
      // whereas DIAPRIM__renommage yields two.
      DIAPRIM__1 = "DIAPRIM";
      DIAPRIM__renommage = "DIAPRIM__renommage";
      ARCALIA__Excel = "ARCALIA__Excel";
      Expertimmo__Excel = "Expertimmo__Excel";
      HONY__Export_Amiante = "HONY__Export_Amiante";
      HONY__Export_DPE = "HONY__Export_DPE";
      // The suffix differs from the field name: the value ends "Export_Amiante_3A" instead of
      // containing "Annexe3A".
      HONY__Export_Annexe3AAmiante = "HONY__Export_Amiante_3A";
      PRODIAG__Export = "PRODIAG__Export";
      ABExpertises__Export = "ABExpertises__Export";
      DEvidence__ZIP = "DEvidence__ZIP";
      CITAE__ZIP = "CITAE__ZIP";
      OMPatrice__Export = "OMPatrice__Export";
      DPPExpertHome__Export = "DPPExpertHome__Export";
      DPPExpertHome__Export_Amiante = "DPPExpertHome__Export_Amiante";
      // The two TUVSUD values are shaped differently. "TUV_DPE1_OPAC73" has no double underscore,
      // while "TUV_DPE2__IRA" has one, so splitting them on "__" yields one part and two parts.
      TUVSUD__Export_DPE1OPAC73 = "TUV_DPE1_OPAC73";
      TUVSUD__Export_DPE2IRA = "TUV_DPE2__IRA";
      // The value starts with "Casba" in mixed case, while the field name is upper case, so the
      // value does not equal the name letter for letter.
      CASBA__DPE = "Casba__DPE";
      BureauVeritas__DPE = "BureauVeritas__DPE";
      BTP__DPE = "BTP__DPE";
      // The value repeats the separator, as in "BTP__Amiante__NOVE". It splits into three parts on
      // "__", unlike "BTP__DPE", which splits into two.
      BTP__Amiante_NOVE = "BTP__Amiante__NOVE";
      BTP__Plomb_NOVE = "BTP__Plomb__NOVE";
      BTP__Amiante_Finistere = "BTP__Amiante__Finistere";
      BTP__ZIP_Harmonie = "BTP__ZIP_Harmonie";
      BTP__PANDOPIA = "BTP__PANDOPIA";
      BTP__Direction = "BTP__Direction";
      BTP__Reside_Etudes = "BTP__Reside_Etudes";
      PYRAMIDE__PANDOPIA = "PYRAMIDE__PANDOPIA";
      ID6571__DPE = "ID6571__DPE";
      ID4147__DPE = "ID4147__DPE";
      ID4147__LOGEO = "ID4147__LOGEO";
      MonDiagnostiqueur__Apporteur = "MonDiagnostiqueur__Apporteur";
      BUREAU__ETUDE_LEI_EXPOSITION = "BUREAU__ETUDE_LEI_EXPOSITION";
      // The separator sits in a different place from the field name. The value is
      // "BUREAU_ETUDE__LEI_CSV_GLH", so its prefix is "BUREAU_ETUDE", whereas the value on the
      // line above has prefix "BUREAU".
      BUREAU__ETUDE_LEI_CSV_GLH = "BUREAU_ETUDE__LEI_CSV_GLH";
      BELNOTIX__01 = "BELNOTIX__Myline";
      BELNOTIX__02 = "BELNOTIX__Hotline";
      BELNOTIX__03 = "BELNOTIX__Agency";
      Antilope__Export = "Antilope__Export";
      BELNOTIX__04 = "BELNOTIX__FENTALIA";
      BELNOTIX__05 = "BELNOTIX__DESCARTES";
      BELNOTIX__06 = "BELNOTIX__IBATOOL";
      BELNOTIX__07 = "BELNOTIX__ALDIAM";
      BELNOTIX__08 = "BELNOTIX__ALDIAM_V2";
      BELNOTIX__09 = "BELNOTIX__ALDIAM_V3";
      BELNOTIX__Polygone_DPE = "BELNOTIX__Polygone_DPE";
      BELNOTIX__10 = "BELNOTIX__APPROD";
      BELNOTIX__11 = "BELNOTIX__ALPES_ISERE_HABITAT";
      BELNOTIX__12 = "BELNOTIX__Logirem_CSV";
      // The BELNOTIX Nove values contain three double-underscore separators, for example
      // "BELNOTIX__Nove__Amiante__LOGIREM", so splitting on "__" yields four parts.
      BELNOTIX__13_NoveAmiante = "BELNOTIX__Nove__Amiante__LOGIREM";
      BELNOTIX__14_NovePlomb = "BELNOTIX__Nove__Plomb__LOGIREM";
      BELNOTIX__DPE_EXCEL = "BELNOTIX__DPE_EXCEL";
      BELNOTIX__IDF_HABITAT = "BELNOTIX__IDF_HABITAT";
      BELNOTIX__PANDOPIA = "BELNOTIX__PANDOPIA";
      ENERGIE_AUDIT__AUDIT_REGION = "ENERGIE_AUDIT__AUDIT_REGION";
      CETEBAT__Export = "CETEBAT__Export";
      // The INGEDIAG values are upper case while the field names use "Ingediag". The same holds
      // for NOVODIAG further down.
      Ingediag__Export_Amiante = "INGEDIAG__Export_Amiante";
      Ingediag__Export_DPE = "INGEDIAG__Export_DPE";
      Edifiance__Amiante = "Edifiance__Amiante";
      Edifiance__IDFHabitat = "Edifiance__IDFHabitat";
      // Edifiance__Export_ODM holds "Edifiance__ODM", so the word "Export" is not part of the
      // value.
      Edifiance__Export_ODM = "Edifiance__ODM";
      GlobalEXPERTISE__APrvlt = "GlobalEXPERTISE__APrvlt";
      GlobalEXPERTISE__Arras = "GlobalEXPERTISE__Arras";
      GlobalEXPERTISE__BDC_DPE = "GlobalEXPERTISE__BDC_DPE";
      FranceDignostics__Export = "FranceDignostics__Export";
      // ABConseil__Export holds "ABConseil__Natis". The suffix in the value has nothing in common
      // with the field name's suffix.
      ABConseil__Export = "ABConseil__Natis";
      // Both Logirem values contain two double-underscore separators, for example
      // "Evnoto__Logirem__PDF" splits into three parts. The other Evnoto values, such as
      // "Evnoto__Habitat13", have only two parts.
      Evnoto__Logirem_Amiante = "Evnoto__Logirem__Amiante";
      Evnoto__Logirem_PDF = "Evnoto__Logirem__PDF";
      Evnoto__Habitat13 = "Evnoto__Habitat13";
      Evnoto__Habitat77 = "Evnoto__Habitat77";
      Evnoto__SyntheseDPE = "Evnoto__SyntheseDPE";
      Evnoto__Alpes_Isere_Habitat = "Evnoto__Alpes_Isere_Habitat";
      Evnoto__AIHtdiag = "Evnoto__AIHtdiag";
      SLTP__Amiante_HAP = "SLTP__Amiante_HAP";
      BATISEXPERT__DPE_Sarthe_Habitat = "BATISEXPERT__DPE_Sarthe_Habitat";
      BATISEXPERT__CDC_HABITAT = "BATISEXPERT__CDC_HABITAT";
      BATISEXPERT__DPE_CLIENT = "BATISEXPERT__DPE_CLIENT";
      BATISEXPERT__Amiante_CLIENT = "BATISEXPERT__Amiante_CLIENT";
      Novodiag__Export_Anomalies = "NOVODIAG__Export_Anomalies";
      // The value adds underscores the field name lacks, giving "Mairie_St_Herblain" as its
      // prefix.
      MairieStHerblain__Export_Fiche_Travaux = "Mairie_St_Herblain__Export_Fiche_Travaux";
      Cepari__DPECSV = "Cepari__DPECSV";
      Cepari__Amiante = "Cepari__Amiante";
      Cepari__Plomb = "Cepari__Plomb";
      Cepari__DPESynthese = "Cepari__DPESynthese";
      Export_INKA_EXPERTISES__HERAULT_LOGEMENT = "Export_INKA_EXPERTISES__HERAULT_LOGEMENT";
      Patrimoine__SFG_SOPRA = "Patrimoine__SFG_SOPRA";
      Patrimoine__Standard = "Patrimoine__Standard";
      Patrimoine__Fentalia = "Patrimoine__Fentalia";
      Patrimoine__MC = "Patrimoine__MC";
      Patrimoine__Evnoto_TDiag = "Patrimoine__Evnoto_TDiag";
      Patrimoine__Evnoto_Divers_old = "Patrimoine__Evnoto_Divers_old";
      Patrimoine__Evnoto_Divers_new = "Patrimoine__Evnoto_Divers_new";
      Patrimoine__Belnotix_DPE = "Patrimoine__Belnotix_DPE";
      Patrimoine__Belnotix_GAZ = "Patrimoine__Belnotix_GAZ";
      Patrimoine__Chevalier_AmPB = "Patrimoine__Chevalier_AmPB";
      Patrimoine__PAGOMA = "Patrimoine__PAGOMA";
      Patrimoine__CDIM_TDiag_Amiante = "Patrimoine__CDIM_TDiag_Amiante";
      Patrimoine__TuvSud_DPE = "Patrimoine__TuvSud_DPE";
      OPAC73__Export = "OPAC73__Export";
      // NMH and LNH values use a single underscore and drop "Export", so "NMH_Excel" has no
      // double-underscore separator.
      NMH__Export_Excel = "NMH_Excel";
      LNH__Export_Excel = "LNH_Excel";
      ICF__Export = "ICF__Export";
      // The numbered name HABITAT__1 holds a place-based suffix, and HABITAT__DPE holds the same
      // place name after "DPE_".
      HABITAT__1 = "HABITAT__Rennes";
      HABITAT__DPE = "HABITAT__DPE_Rennes";
      OPH__Meuse_text = "OPH__Meuse_text";
      OPH__Meuse_Xls = "OPH__Meuse_Xls";
      OPH__OISE_HABITAT = "OPH__OISE_HABITAT";
      OPH__LOGEAL1 = "OPH__LOGEAL1";
      OPH__LOGEAL2 = "OPH__LOGEAL2";
      OPH__SIA = "OPH__SIA";
      OPH__LMH = "OPH__LMH";
      Stat_Infiltro = "Stat_Infiltro";
      Stat_Empoussierement = "Stat_Empoussierement";
      Stat_Emp_DGS_SCOLA = "Stat_Emp_DGS_SCOLA";
      Stats_Radon = "Stats_Radon";
      Stats_Meuble = "Stats_Meuble";
      Notaire_Ralbenex = "Notaire_Ralbenex";
      Notaire_Cytenor_XSD = "Notaire_Cytenor_XSD";
      Notaire_Cytenor = "Notaire_Cytenor";
      LABOCEA = "LABOCEA";
      FIDI_XML = "FIDI_XML";
      DIAGINFO_ZIP_Amiante = "DIAGINFO_ZIP_Amiante";
      DIAGINFO_ZIP_AmianteAPTVX = "DIAGINFO_ZIP_AmianteAPTVX";
      DIAGINFO_ZIP_elec = "DIAGINFO_ZIP_elec";
      DIAGINFO_ZIP_gaz = "DIAGINFO_ZIP_gaz";
      DIAGINFO_ZIP_DPE = "DIAGINFO_ZIP_DPE";
      DIAGINFO_ZIP_Plomb = "DIAGINFO_ZIP_Plomb";
      DIAGINFO_ZIP_COMPLET = "DIAGINFO_ZIP_COMPLET";
      SOGELINK_ZIP = "SOGELINK_ZIP";
      Export_Grenoble_Habitat = "Export_Grenoble_Habitat";
      Cepari_ZIP = "Cepari_ZIP";
      // These two Cassiopae values say "XML_V2" where the field names say "XML_AmPbElecGaz". The
      // CSV pair just below keeps its field-name text in the value.
      OPH__Cassiopae_XML_AmPbElecGaz_Dematerialise = "OPH__Cassiopae_XML_V2_Dematerialise";
      OPH__Cassiopae_XML_AmPbElecGaz_SimpleZIP = "OPH__Cassiopae_XML_V2_SimpleZIP";
      OPH__Cassiopae_CSV_Dpe_Dematerialise = "OPH__Cassiopae_CSV_Dpe_Dematerialise";
      OPH__Cassiopae_CSV_Dpe_SimpleZIP = "OPH__Cassiopae_CSV_Dpe_SimpleZIP";
      Registre_Stats_IKm = "Registre_Stats_IKm";
      Registre_Stats_PlombASN = "Registre_Stats_PlombASN";
      Registre_Stats_Amiante = "Registre_Stats_Amiante";
      Registre_Stats_Certif = "Registre_Stats_Certif";
      Registre_Stats_SI_Amiante_DeclarationA = "Registre_Stats_SI_Amiante_DeclarationA";
      Registre_Stats_SI_Amiante_MLAD = "Registre_Stats_SI_Amiante_MLAD";
    }
  }
}
