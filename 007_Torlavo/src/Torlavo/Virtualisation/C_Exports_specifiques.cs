/*
 * Holds a fixed set of named export identifiers as public static strings, each filled once from
 * ProtectedStrings by an integer key. The static constructor is the only code here that writes
 * them. It first calls ProtectedStrings.Initialize, ProtectedStrings.Prepare and
 * RuntimeGuard.Initialize, then does one GetString lookup per field, in the same order the fields
 * are declared. Callers read the fields directly by name. The runtime runs that constructor before
 * the first read of any field or the first instance is created, so a reader outside this class
 * gets the assigned value rather than the default null. The instance constructor adds nothing, and
 * instances carry no state of their own.
 */
using System.Text;
using StringProtection;
using RuntimeProtection;
namespace Torlavo.Virtualisation
{
	/// <summary>
	/// A static holder: every member that carries data is static, so each value is shared by all
	/// code in the program and no instance is needed to read it.
	/// </summary>
	public class C_Exports_specifiques
	{
		/// <summary>
		/// Each field below starts as null and gets its text in the static constructor. The fields
		/// are public and neither readonly nor const, so any code can overwrite one afterwards, and
		/// every later reader then sees the new value instead of the looked-up one.
		/// </summary>
		public static string Export_ADX_Amiante_Simple;

		public static string Export_ADX_Amiante_Complet;

		public static string Export_ADX_DPE_Conclusion;

		public static string Export_ADX_DPE_CCTP;

		public static string Export_ADX_GAZ_ELEC;

		public static string Export_ADX_Amiante_Fiche_Exposition;

		public static string Export_ADX_ClientSpe1;

		public static string Export_ADX_ClientSpe2_GAZELEC;

		public static string Export_ADX_ClientSpe3_Elberio;

		public static string Export_ADX_ClientSpe4_LesResidences;

		public static string Export_ADX_ClientSpe5_BSH;

		public static string Export_ADX_ClientSpe6_PRINOVIA;

		public static string Export_ADX_ClientSpe7_Amiante;

		public static string Export_ADX_ClientPeltevik_ZIP;

		public static string Export_ADX_Sytatia_Amiante;

		public static string Export_ADX_Fennevia_DPE;

		public static string Export_ADX_Harmonie_Habitat;

		public static string Export_ADX_RENLARO;

		public static string Export_ADX_Toit_Et_Joie;

		public static string Export_ADX_Fenraro;

		public static string Export_ADX_Torvinor;

		public static string Export_ADX_Syrobex;

		public static string Export_ADX_La_Rochelle;

		public static string Export_ADX_Grand_Est;

		public static string Export_ADX_Intent;

		public static string Export_ADX_Teldevo;

		public static string Export_ADX_FinistereHabitat;

		public static string Export_ADX_Empoussierement;

		/// <summary>
		/// Fields from here on drop the ADX segment from their names but are filled the same way,
		/// each by its own GetString key. A caller must use the exact identifier, because nothing
		/// in this class maps one name onto another.
		/// </summary>
		public static string Export_DPE_Complet;

		public static string Export_DPE_PELTEMEX;

		public static string Export_HAP_Gartatra;

		public static string Export_DPE_Lantanix;

		public static string Export_Momento;

		public static string Export_Belvinix;

		public static string Export_Soldatra;

		public static string Export_SOLRIFEN;

		public static string Export_GED_TDF;

		public static string Export_Plaine_Commune;

		public static string Export_IDPE_DPE;

		public static string Export_BHA_DPE;

		public static string Export_Energie_Audit_AUDIT_REGION;

		public static string Export_Tortetro_DPE;

		public static string Export_SYRANOR_DPE;

		public static string Export_ACE_EXPERTISES_1_Amiante;

		public static string Export_ACE_EXPERTISES_2_Amiante_Plus;

		public static string Export_WELBELIO;

		/// <summary>
		/// This field is separate from Export_WELBELIO just above and has its own key, so
		/// reassigning one at run time leaves the other as it was.
		/// </summary>
		public static string Export_ZIP_WELBELIO;

		public static string Export_OBRETIX_Export_Amiante;

		public static string Export_HONY_Amiante;

		public static string Export_HONY_DPE;

		public static string Export_HONY_Annexe3A_Amiante;

		public static string Export_CALLENIX;

		public static string Export_Telvetor;

		public static string Export_IN_AURIS;

		public static string Export_ZIP_SELNOTRA;

		public static string Export_SELNOTRA;

		public static string Export_TALNELIN;

		public static string Export_Ab_expertises;

		public static string Export_ZIP_DEvidence;

		public static string Export_ZIP_SYDERIO;

		public static string Export_ZIP_OM_Dalsadex;

		public static string Export_CALNORIO_ODM;

		public static string Export_Ixvovik_Amiante;

		public static string Export_Ixvovik_DPE;

		public static string Export_Wellanex_Amiante;

		public static string Export_ZIP_Wellanex_IDFHabitat;

		public static string Export_Wellanex_ODM;

		public static string Export_GLOBAL_EXPERTISE_APrvlt;

		public static string Export_GLOBAL_EXPERTISE_Arras;

		public static string Export_GLOBAL_EXPERTISE_BDC_DPE;

		public static string Export_ZIP_France_Dignostics;

		public static string Export_Evnoto_Brariza_Amiante;

		public static string Export_Evnoto_Brariza_PDF;

		public static string Export_Evnoto_Habitat13;

		public static string Export_Evnoto_Habitat77;

		public static string Export_Evnoto_SyntheseDPE;

		public static string Export_Evnoto_Alpes_Isere_Habitat;

		public static string Export_Evnoto_AIHtdiag;

		public static string Export_SLTP_Amiante_HAP;

		public static string Export_ZENTARIO_DPE_Sarthe_Habitat;

		public static string Export_ZENTARIO_CDC_HABITAT;

		public static string Export_ZENTARIO_DPE_Client;

		public static string Export_ZENTARIO_AMIANTE_Client;

		public static string Export_Ixratro_Excel_Liste_Anomalies;

		public static string Export_MairieStSelvero_Fiche_Travaux;

		public static string Export_BridaBex;

		public static string Export_BridaBex_Amiante;

		public static string Export_TELDELIO_DPE1OPAC73;

		public static string Export_TELDELIO_DPE2IRA;

		public static string Export_ZIP_CALMEVAN;

		public static string Export_DPE_BraveNor;

		public static string Export_DPE_BTP;

		public static string Export_Amiante_NOVE_BTP;

		public static string Export_Plomb_NOVE_BTP;

		public static string Export_Amiante_Finistere_BTP;

		public static string Export_ZIP_BTP_Harmonie;

		public static string Export_BTP_SOLDATRA;

		public static string Export_BTP_Direction;

		public static string Export_BTP_Reside_Etudes;

		public static string Export_PYRAMIDE_SOLDATRA;

		public static string Export_ID6571_DPE;

		public static string Export_ID4147_DPE;

		public static string Export_ID4147_WELTANIA;

		public static string Export_MonDiagnostiqueur_Apporteur;

		public static string Export_BUREAU_ETUDE_LEI_EXPOSITION;

		public static string Export_BUREAU_ETUDE_LEI_CSV_GLH;

		public static string Export_Belnotix_DPE_CSV;

		public static string Export_Belnotix_XML;

		public static string Export_Belnotix_DPE_OPAC;

		public static string Export_Belnotix_SDH;

		public static string Export_Belnotix_SDH_Amiante;

		public static string Export_Belnotix_Exposition;

		public static string Export_ZIP_Antilope;

		public static string Export_Belnotix_Polygone_DPE;

		public static string Export_Belnotix_RapportAMF;

		public static string Export_Belnotix_Rapport_Amiante_CSV;

		public static string Export_Belnotix_Agence_Grenoble;

		public static string Export_Belnotix_DPE_PARIS_HABITAT;

		public static string Export_Belnotix_HAP;

		public static string Export_Belnotix_DPE_Angers_Loire;

		public static string Export_Belnotix_NoveAmiante;

		public static string Export_Belnotix_NovePlomb;

		public static string Export_Belnotix_DPE_EXCEL;

		public static string Export_Belnotix_IDF_HABITAT;

		public static string Export_Belnotix_SOLDATRA;

		public static string Export_Belnotix_ENERGIE_AUDIT_AUDIT_REGION;

		public static string Export_Obrotro_Expertises_HERAULT_LOGEMENT;

		/// <summary>
		/// The Patrimoine fields follow the same pattern as the rest: plain public strings with no
		/// grouping type, so code that needs all of them must name each field one by one.
		/// </summary>
		public static string Export_Patrimoine_SFG_DRALEVIK;

		public static string Export_Patrimoine_MC;

		public static string Export_Patrimoine_Standard;

		public static string Export_Patrimoine_Fentalia;

		public static string Export_Patrimoine_Evnoto_TDiag;

		public static string Export_Patrimoine_Evnoto_Divers_Old;

		public static string Export_Patrimoine_Evnoto_Divers_New;

		public static string Export_Patrimoine_PELMENO;

		public static string Export_Patrimoine_Belnotix_DPE;

		public static string Export_Patrimoine_Belnotix_GAZ;

		public static string Export_Patrimoine_Chevalier;

		public static string Export_Patrimoine_CDIM_TDiag_Amiante;

		public static string Export_Patrimoine_TeldeLio_DPE;

		public static string Export_OPAC_73;

		public static string Export_Excel_NMH;

		public static string Export_Excel_LNH;

		public static string Export_ICF;

		public static string Export_HABITAT;

		public static string Export_HABITAT_DPE;

		public static string Export_OPH_Meuse_Texte;

		public static string Export_OPH_Meuse_Excel;

		public static string Export_OPH_OISE_HABITAT;

		public static string Export_ZIP_OPH_FENRERIA;

		public static string Export_OPH_FENRERIA;

		public static string Export_ZIP_SIA;

		public static string Export_ZIP_LMH;

		/// <summary>
		/// From here some names start with Excel_, XML_ or ZIP_ rather than Export_; they are still
		/// ordinary members of this class, assigned in the same constructor.
		/// </summary>
		public static string Excel_ZALVILIX;

		public static string XML_FIDI;

		public static string ZIP_MELNENOR_Amiante;

		public static string ZIP_MELNENOR_AmianteAPTVX;

		public static string ZIP_MELNENOR_elec;

		public static string ZIP_MELNENOR_gaz;

		public static string ZIP_MELNENOR_Plomb;

		public static string ZIP_MELNENOR_DPE;

		public static string ZIP_MELNENOR_COMPLET;

		public static string ZIP_DRALADEX;

		public static string Export_Grenoble_Habitat;

		public static string Export_ZIP_Brinoria;

		public static string Export_DPECSV_Brinoria;

		public static string Export_Amiante_Brinoria;

		public static string Export_Plomb_Brinoria;

		public static string Export_DPESynthese_Brinoria;

		public static string Export_ZIP_Altelio_CSV_DPE_Dematerialise;

		public static string Export_ZIP_Altelio_CSV_DPE_SimpleZip;

		public static string Export_ZIP_Altelio_XML_AmPbGazElec_Dematerialise;

		public static string Export_ZIP_Altelio_XML_AmPbGazElec_SimpleZip;

		public static string Excel_Registre_Infiltro;

		public static string Excel_Registre_Empoussierement;

		public static string Excel_Registre_Emp_DGS_SCOLA;

		public static string Excel_Registre_Radon;

		public static string Excel_Registre_Meuble;

		public static string XML_Notaire_Ralbenex;

		public static string XML_Notaire_Cytenor;

		public static string Excel_Registre_Stats_IKm;

		public static string Excel_Registre_Stats_PlombASN;

		public static string Excel_Registre_Stats_Amiante;

		public static string Excel_Registre_Stats_Certif;

		public static string Excel_Registre_Stats_SI_Amiante_DeclarationA;

		public static string Excel_Registre_Stats_SI_Amiante_MLAD;

		/// <summary>
		/// Runs once, triggered by the first access to any static field here or by the first
		/// instance being created. Because an explicit static constructor is declared, the runtime
		/// does not run it earlier than that first use. If any call inside throws, the type is left
		/// uninitialized and every later access raises TypeInitializationException. One failed
		/// lookup therefore makes all of these fields unreachable, not just the one it was meant to
		/// fill.
		/// </summary>
		static C_Exports_specifiques()
		{
			// The three setup calls come before any GetString lookup, so whatever these lookups
			// rely on in ProtectedStrings or RuntimeGuard is in place when the first field is
			// assigned. Moving an assignment above them would run it before that setup.
			ProtectedStrings.Initialize();
			// Keeps the Initialize-then-Prepare order on ProtectedStrings. Both calls finish
			// before the first GetString below.
			ProtectedStrings.Prepare();
			// Sits inside the same one-time initializer, so it runs whenever this class is first
			// touched, even when the caller only wants a single string.
			RuntimeGuard.Initialize();
			// This first assignment writes the field without the class prefix while the rest
			// qualify it; inside the class both forms name the same static field. Nothing checks
			// which key goes with which field, so swapping two numbers swaps the two values
			// without any error here.
			Export_ADX_Amiante_Simple = ProtectedStrings.GetString(1393682);
			// The keys rise in declaration order, from 1393682 for the first field to 1406354 for
			// the last. Adding a field means adding both a declaration above and a matching
			// assignment here with its own key; a declared field with no assignment simply stays
			// null.
			C_Exports_specifiques.Export_ADX_Amiante_Complet = ProtectedStrings.GetString(1393750);
			C_Exports_specifiques.Export_ADX_DPE_Conclusion = ProtectedStrings.GetString(1393820);
			C_Exports_specifiques.Export_ADX_DPE_CCTP = ProtectedStrings.GetString(1393890);
			C_Exports_specifiques.Export_ADX_GAZ_ELEC = ProtectedStrings.GetString(1393946);
			C_Exports_specifiques.Export_ADX_Amiante_Fiche_Exposition = ProtectedStrings.GetString(1394002);
			C_Exports_specifiques.Export_ADX_ClientSpe1 = ProtectedStrings.GetString(1394094);
			C_Exports_specifiques.Export_ADX_ClientSpe2_GAZELEC = ProtectedStrings.GetString(1394196);
			C_Exports_specifiques.Export_ADX_ClientSpe3_Elberio = ProtectedStrings.GetString(1394272);
			C_Exports_specifiques.Export_ADX_ClientSpe4_LesResidences = ProtectedStrings.GetString(1394344);
			C_Exports_specifiques.Export_ADX_ClientSpe5_BSH = ProtectedStrings.GetString(1394434);
			C_Exports_specifiques.Export_ADX_ClientSpe6_PRINOVIA = ProtectedStrings.GetString(1394502);
			C_Exports_specifiques.Export_ADX_ClientSpe7_Amiante = ProtectedStrings.GetString(1394580);
			C_Exports_specifiques.Export_ADX_ClientPeltevik_ZIP = ProtectedStrings.GetString(1394656);
			C_Exports_specifiques.Export_ADX_Sytatia_Amiante = ProtectedStrings.GetString(1394726);
			C_Exports_specifiques.Export_ADX_Fennevia_DPE = ProtectedStrings.GetString(1394810);
			C_Exports_specifiques.Export_ADX_Harmonie_Habitat = ProtectedStrings.GetString(1394886);
			C_Exports_specifiques.Export_ADX_RENLARO = ProtectedStrings.GetString(1394972);
			C_Exports_specifiques.Export_ADX_Toit_Et_Joie = ProtectedStrings.GetString(1395028);
			C_Exports_specifiques.Export_ADX_Fenraro = ProtectedStrings.GetString(1395092);
			C_Exports_specifiques.Export_ADX_Torvinor = ProtectedStrings.GetString(1395148);
			C_Exports_specifiques.Export_ADX_Syrobex = ProtectedStrings.GetString(1395202);
			C_Exports_specifiques.Export_ADX_La_Rochelle = ProtectedStrings.GetString(1395262);
			C_Exports_specifiques.Export_ADX_Grand_Est = ProtectedStrings.GetString(1395324);
			C_Exports_specifiques.Export_ADX_Intent = ProtectedStrings.GetString(1395396);
			C_Exports_specifiques.Export_ADX_Teldevo = ProtectedStrings.GetString(1395448);
			C_Exports_specifiques.Export_ADX_FinistereHabitat = ProtectedStrings.GetString(1395502);
			C_Exports_specifiques.Export_ADX_Empoussierement = ProtectedStrings.GetString(1395576);
			C_Exports_specifiques.Export_DPE_Complet = ProtectedStrings.GetString(1395646);
			C_Exports_specifiques.Export_DPE_PELTEMEX = ProtectedStrings.GetString(1395708);
			C_Exports_specifiques.Export_HAP_Gartatra = ProtectedStrings.GetString(1395770);
			C_Exports_specifiques.Export_DPE_Lantanix = ProtectedStrings.GetString(1395848);
			C_Exports_specifiques.Export_Momento = ProtectedStrings.GetString(1395918);
			C_Exports_specifiques.Export_Belvinix = ProtectedStrings.GetString(1395972);
			C_Exports_specifiques.Export_Soldatra = ProtectedStrings.GetString(1396024);
			C_Exports_specifiques.Export_SOLRIFEN = ProtectedStrings.GetString(1396080);
			C_Exports_specifiques.Export_GED_TDF = ProtectedStrings.GetString(1396130);
			C_Exports_specifiques.Export_Plaine_Commune = ProtectedStrings.GetString(1396184);
			C_Exports_specifiques.Export_IDPE_DPE = ProtectedStrings.GetString(1396252);
			C_Exports_specifiques.Export_BHA_DPE = ProtectedStrings.GetString(1396300);
			C_Exports_specifiques.Export_Energie_Audit_AUDIT_REGION = ProtectedStrings.GetString(1396346);
			C_Exports_specifiques.Export_Tortetro_DPE = ProtectedStrings.GetString(1396430);
			C_Exports_specifiques.Export_SYRANOR_DPE = ProtectedStrings.GetString(1396510);
			C_Exports_specifiques.Export_ACE_EXPERTISES_1_Amiante = ProtectedStrings.GetString(1396578);
			C_Exports_specifiques.Export_ACE_EXPERTISES_2_Amiante_Plus = ProtectedStrings.GetString(1396632);
			C_Exports_specifiques.Export_WELBELIO = ProtectedStrings.GetString(1396696);
			C_Exports_specifiques.Export_ZIP_WELBELIO = ProtectedStrings.GetString(1396742);
			C_Exports_specifiques.Export_OBRETIX_Export_Amiante = ProtectedStrings.GetString(1396784);
			C_Exports_specifiques.Export_HONY_Amiante = ProtectedStrings.GetString(1396848);
			C_Exports_specifiques.Export_HONY_DPE = ProtectedStrings.GetString(1396916);
			C_Exports_specifiques.Export_HONY_Annexe3A_Amiante = ProtectedStrings.GetString(1396976);
			C_Exports_specifiques.Export_CALLENIX = ProtectedStrings.GetString(1397062);
			C_Exports_specifiques.Export_Telvetor = ProtectedStrings.GetString(1397120);
			C_Exports_specifiques.Export_IN_AURIS = ProtectedStrings.GetString(1397184);
			C_Exports_specifiques.Export_ZIP_SELNOTRA = ProtectedStrings.GetString(1397232);
			C_Exports_specifiques.Export_SELNOTRA = ProtectedStrings.GetString(1397298);
			C_Exports_specifiques.Export_TALNELIN = ProtectedStrings.GetString(1397354);
			C_Exports_specifiques.Export_Ab_expertises = ProtectedStrings.GetString(1397412);
			C_Exports_specifiques.Export_ZIP_DEvidence = ProtectedStrings.GetString(1397498);
			C_Exports_specifiques.Export_ZIP_SYDERIO = ProtectedStrings.GetString(1397556);
			C_Exports_specifiques.Export_ZIP_OM_Dalsadex = ProtectedStrings.GetString(1397606);
			C_Exports_specifiques.Export_CALNORIO_ODM = ProtectedStrings.GetString(1397666);
			C_Exports_specifiques.Export_Ixvovik_Amiante = ProtectedStrings.GetString(1397732);
			C_Exports_specifiques.Export_Ixvovik_DPE = ProtectedStrings.GetString(1397808);
			C_Exports_specifiques.Export_Wellanex_Amiante = ProtectedStrings.GetString(1397876);
			C_Exports_specifiques.Export_ZIP_Wellanex_IDFHabitat = ProtectedStrings.GetString(1397938);
			C_Exports_specifiques.Export_Wellanex_ODM = ProtectedStrings.GetString(1398012);
			C_Exports_specifiques.Export_GLOBAL_EXPERTISE_APrvlt = ProtectedStrings.GetString(1398070);
			C_Exports_specifiques.Export_GLOBAL_EXPERTISE_Arras = ProtectedStrings.GetString(1398166);
			C_Exports_specifiques.Export_GLOBAL_EXPERTISE_BDC_DPE = ProtectedStrings.GetString(1398242);
			C_Exports_specifiques.Export_ZIP_France_Dignostics = ProtectedStrings.GetString(1398322);
			C_Exports_specifiques.Export_Evnoto_Brariza_Amiante = ProtectedStrings.GetString(1398414);
			C_Exports_specifiques.Export_Evnoto_Brariza_PDF = ProtectedStrings.GetString(1398492);
			C_Exports_specifiques.Export_Evnoto_Habitat13 = ProtectedStrings.GetString(1398562);
			C_Exports_specifiques.Export_Evnoto_Habitat77 = ProtectedStrings.GetString(1398630);
			C_Exports_specifiques.Export_Evnoto_SyntheseDPE = ProtectedStrings.GetString(1398698);
			C_Exports_specifiques.Export_Evnoto_Alpes_Isere_Habitat = ProtectedStrings.GetString(1398770);
			C_Exports_specifiques.Export_Evnoto_AIHtdiag = ProtectedStrings.GetString(1398856);
			C_Exports_specifiques.Export_SLTP_Amiante_HAP = ProtectedStrings.GetString(1398922);
			C_Exports_specifiques.Export_ZENTARIO_DPE_Sarthe_Habitat = ProtectedStrings.GetString(1398970);
			C_Exports_specifiques.Export_ZENTARIO_CDC_HABITAT = ProtectedStrings.GetString(1399054);
			C_Exports_specifiques.Export_ZENTARIO_DPE_Client = ProtectedStrings.GetString(1399132);
			C_Exports_specifiques.Export_ZENTARIO_AMIANTE_Client = ProtectedStrings.GetString(1399208);
			C_Exports_specifiques.Export_Ixratro_Excel_Liste_Anomalies = ProtectedStrings.GetString(1399292);
			C_Exports_specifiques.Export_MairieStSelvero_Fiche_Travaux = ProtectedStrings.GetString(1399384);
			C_Exports_specifiques.Export_BridaBex = ProtectedStrings.GetString(1399480);
			C_Exports_specifiques.Export_BridaBex_Amiante = ProtectedStrings.GetString(1399536);
			C_Exports_specifiques.Export_TELDELIO_DPE1OPAC73 = ProtectedStrings.GetString(1399590);
			C_Exports_specifiques.Export_TELDELIO_DPE2IRA = ProtectedStrings.GetString(1399660);
			C_Exports_specifiques.Export_ZIP_CALMEVAN = ProtectedStrings.GetString(1399724);
			C_Exports_specifiques.Export_DPE_BraveNor = ProtectedStrings.GetString(1399774);
			C_Exports_specifiques.Export_DPE_BTP = ProtectedStrings.GetString(1399842);
			C_Exports_specifiques.Export_Amiante_NOVE_BTP = ProtectedStrings.GetString(1399888);
			C_Exports_specifiques.Export_Plomb_NOVE_BTP = ProtectedStrings.GetString(1399952);
			C_Exports_specifiques.Export_Amiante_Finistere_BTP = ProtectedStrings.GetString(1400012);
			C_Exports_specifiques.Export_ZIP_BTP_Harmonie = ProtectedStrings.GetString(1400086);
			C_Exports_specifiques.Export_BTP_SOLDATRA = ProtectedStrings.GetString(1400152);
			C_Exports_specifiques.Export_BTP_Direction = ProtectedStrings.GetString(1400208);
			C_Exports_specifiques.Export_BTP_Reside_Etudes = ProtectedStrings.GetString(1400258);
			C_Exports_specifiques.Export_PYRAMIDE_SOLDATRA = ProtectedStrings.GetString(1400316);
			C_Exports_specifiques.Export_ID6571_DPE = ProtectedStrings.GetString(1400382);
			C_Exports_specifiques.Export_ID4147_DPE = ProtectedStrings.GetString(1400444);
			C_Exports_specifiques.Export_ID4147_WELTANIA = ProtectedStrings.GetString(1400500);
			C_Exports_specifiques.Export_MonDiagnostiqueur_Apporteur = ProtectedStrings.GetString(1400556);
			C_Exports_specifiques.Export_BUREAU_ETUDE_LEI_EXPOSITION = ProtectedStrings.GetString(1400608);
			C_Exports_specifiques.Export_BUREAU_ETUDE_LEI_CSV_GLH = ProtectedStrings.GetString(1400702);
			C_Exports_specifiques.Export_Belnotix_DPE_CSV = ProtectedStrings.GetString(1400790);
			C_Exports_specifiques.Export_Belnotix_XML = ProtectedStrings.GetString(1400856);
			C_Exports_specifiques.Export_Belnotix_DPE_OPAC = ProtectedStrings.GetString(1400928);
			C_Exports_specifiques.Export_Belnotix_SDH = ProtectedStrings.GetString(1400992);
			C_Exports_specifiques.Export_Belnotix_SDH_Amiante = ProtectedStrings.GetString(1401046);
			C_Exports_specifiques.Export_Belnotix_Exposition = ProtectedStrings.GetString(1401134);
			C_Exports_specifiques.Export_ZIP_Antilope = ProtectedStrings.GetString(1401224);
			C_Exports_specifiques.Export_Belnotix_Polygone_DPE = ProtectedStrings.GetString(1401272);
			C_Exports_specifiques.Export_Belnotix_RapportAMF = ProtectedStrings.GetString(1401328);
			C_Exports_specifiques.Export_Belnotix_Rapport_Amiante_CSV = ProtectedStrings.GetString(1401410);
			C_Exports_specifiques.Export_Belnotix_Agence_Grenoble = ProtectedStrings.GetString(1401496);
			C_Exports_specifiques.Export_Belnotix_DPE_PARIS_HABITAT = ProtectedStrings.GetString(1401574);
			C_Exports_specifiques.Export_Belnotix_HAP = ProtectedStrings.GetString(1401656);
			C_Exports_specifiques.Export_Belnotix_DPE_Angers_Loire = ProtectedStrings.GetString(1401738);
			C_Exports_specifiques.Export_Belnotix_NoveAmiante = ProtectedStrings.GetString(1401818);
			C_Exports_specifiques.Export_Belnotix_NovePlomb = ProtectedStrings.GetString(1401906);
			C_Exports_specifiques.Export_Belnotix_DPE_EXCEL = ProtectedStrings.GetString(1401990);
			C_Exports_specifiques.Export_Belnotix_IDF_HABITAT = ProtectedStrings.GetString(1402078);
			C_Exports_specifiques.Export_Belnotix_SOLDATRA = ProtectedStrings.GetString(1402132);
			C_Exports_specifiques.Export_Belnotix_ENERGIE_AUDIT_AUDIT_REGION = ProtectedStrings.GetString(1402180);
			C_Exports_specifiques.Export_Obrotro_Expertises_HERAULT_LOGEMENT = ProtectedStrings.GetString(1402236);
			C_Exports_specifiques.Export_Patrimoine_SFG_DRALEVIK = ProtectedStrings.GetString(1402300);
			C_Exports_specifiques.Export_Patrimoine_MC = ProtectedStrings.GetString(1402368);
			C_Exports_specifiques.Export_Patrimoine_Standard = ProtectedStrings.GetString(1402422);
			C_Exports_specifiques.Export_Patrimoine_Fentalia = ProtectedStrings.GetString(1402470);
			C_Exports_specifiques.Export_Patrimoine_Evnoto_TDiag = ProtectedStrings.GetString(1402536);
			C_Exports_specifiques.Export_Patrimoine_Evnoto_Divers_Old = ProtectedStrings.GetString(1402608);
			C_Exports_specifiques.Export_Patrimoine_Evnoto_Divers_New = ProtectedStrings.GetString(1402686);
			C_Exports_specifiques.Export_Patrimoine_PELMENO = ProtectedStrings.GetString(1402760);
			C_Exports_specifiques.Export_Patrimoine_Belnotix_DPE = ProtectedStrings.GetString(1402822);
			C_Exports_specifiques.Export_Patrimoine_Belnotix_GAZ = ProtectedStrings.GetString(1402920);
			C_Exports_specifiques.Export_Patrimoine_Chevalier = ProtectedStrings.GetString(1402990);
			C_Exports_specifiques.Export_Patrimoine_CDIM_TDiag_Amiante = ProtectedStrings.GetString(1403072);
			C_Exports_specifiques.Export_Patrimoine_TeldeLio_DPE = ProtectedStrings.GetString(1403162);
			C_Exports_specifiques.Export_OPAC_73 = ProtectedStrings.GetString(1403236);
			C_Exports_specifiques.Export_Excel_NMH = ProtectedStrings.GetString(1403294);
			C_Exports_specifiques.Export_Excel_LNH = ProtectedStrings.GetString(1403344);
			C_Exports_specifiques.Export_ICF = ProtectedStrings.GetString(1403394);
			C_Exports_specifiques.Export_HABITAT = ProtectedStrings.GetString(1403462);
			C_Exports_specifiques.Export_HABITAT_DPE = ProtectedStrings.GetString(1403518);
			C_Exports_specifiques.Export_OPH_Meuse_Texte = ProtectedStrings.GetString(1403582);
			C_Exports_specifiques.Export_OPH_Meuse_Excel = ProtectedStrings.GetString(1403644);
			C_Exports_specifiques.Export_OPH_OISE_HABITAT = ProtectedStrings.GetString(1403706);
			C_Exports_specifiques.Export_ZIP_OPH_FENRERIA = ProtectedStrings.GetString(1403782);
			C_Exports_specifiques.Export_OPH_FENRERIA = ProtectedStrings.GetString(1403862);
			C_Exports_specifiques.Export_ZIP_SIA = ProtectedStrings.GetString(1403918);
			C_Exports_specifiques.Export_ZIP_LMH = ProtectedStrings.GetString(1404008);
			C_Exports_specifiques.Excel_ZALVILIX = ProtectedStrings.GetString(1404098);
			C_Exports_specifiques.XML_FIDI = ProtectedStrings.GetString(1404140);
			C_Exports_specifiques.ZIP_MELNENOR_Amiante = ProtectedStrings.GetString(1404176);
			C_Exports_specifiques.ZIP_MELNENOR_AmianteAPTVX = ProtectedStrings.GetString(1404236);
			C_Exports_specifiques.ZIP_MELNENOR_elec = ProtectedStrings.GetString(1404328);
			C_Exports_specifiques.ZIP_MELNENOR_gaz = ProtectedStrings.GetString(1404382);
			C_Exports_specifiques.ZIP_MELNENOR_Plomb = ProtectedStrings.GetString(1404434);
			C_Exports_specifiques.ZIP_MELNENOR_DPE = ProtectedStrings.GetString(1404490);
			C_Exports_specifiques.ZIP_MELNENOR_COMPLET = ProtectedStrings.GetString(1404542);
			C_Exports_specifiques.ZIP_DRALADEX = ProtectedStrings.GetString(1404602);
			C_Exports_specifiques.Export_Grenoble_Habitat = ProtectedStrings.GetString(1404646);
			C_Exports_specifiques.Export_ZIP_Brinoria = ProtectedStrings.GetString(1404706);
			C_Exports_specifiques.Export_DPECSV_Brinoria = ProtectedStrings.GetString(1404758);
			C_Exports_specifiques.Export_Amiante_Brinoria = ProtectedStrings.GetString(1404818);
			C_Exports_specifiques.Export_Plomb_Brinoria = ProtectedStrings.GetString(1404878);
			C_Exports_specifiques.Export_DPESynthese_Brinoria = ProtectedStrings.GetString(1404934);
			C_Exports_specifiques.Export_ZIP_Altelio_CSV_DPE_Dematerialise = ProtectedStrings.GetString(1405004);
			C_Exports_specifiques.Export_ZIP_Altelio_CSV_DPE_SimpleZip = ProtectedStrings.GetString(1405102);
			C_Exports_specifiques.Export_ZIP_Altelio_XML_AmPbGazElec_Dematerialise = ProtectedStrings.GetString(1405172);
			// The statement ends on the following line; it is still a single assignment of the
			// same kind as those around it.
			C_Exports_specifiques.Export_ZIP_Altelio_XML_AmPbGazElec_SimpleZip = ProtectedStrings.GetString(1405292)
				;
			C_Exports_specifiques.Excel_Registre_Infiltro = ProtectedStrings.GetString(1405384);
			C_Exports_specifiques.Excel_Registre_Empoussierement = ProtectedStrings.GetString(1405462);
			C_Exports_specifiques.Excel_Registre_Emp_DGS_SCOLA = ProtectedStrings.GetString(1405546);
			C_Exports_specifiques.Excel_Registre_Radon = ProtectedStrings.GetString(1405628);
			C_Exports_specifiques.Excel_Registre_Meuble = ProtectedStrings.GetString(1405722);
			C_Exports_specifiques.XML_Notaire_Ralbenex = ProtectedStrings.GetString(1405788);
			C_Exports_specifiques.XML_Notaire_Cytenor = ProtectedStrings.GetString(1405866);
			C_Exports_specifiques.Excel_Registre_Stats_IKm = ProtectedStrings.GetString(1405942);
			C_Exports_specifiques.Excel_Registre_Stats_PlombASN = ProtectedStrings.GetString(1406000);
			C_Exports_specifiques.Excel_Registre_Stats_Amiante = ProtectedStrings.GetString(1406072);
			C_Exports_specifiques.Excel_Registre_Stats_Certif = ProtectedStrings.GetString(1406178);
			C_Exports_specifiques.Excel_Registre_Stats_SI_Amiante_DeclarationA = ProtectedStrings.GetString(1406260);
			// After this last lookup every field declared above has been assigned, and the
			// constructor returns. Later reads just return the stored strings without calling
			// GetString again.
			C_Exports_specifiques.Excel_Registre_Stats_SI_Amiante_MLAD = ProtectedStrings.GetString(1406354);
		}

		/// <summary>
		/// An empty public constructor: creating an instance does nothing beyond triggering the
		/// static constructor if it has not run yet, and the object holds no fields of its own
		/// because all data members are static.
		/// </summary>
		public C_Exports_specifiques()
		{
		}
	}
}
