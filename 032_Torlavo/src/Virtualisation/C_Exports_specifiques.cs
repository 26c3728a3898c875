/*
 * Fills a fixed set of public static string fields from StringTable the first time any of them is
 * read, so other code can use a field instead of passing an integer key to StringTable.Get itself.
 * The static constructor is the only code in the class: it calls StringTable.Get once per field
 * and stores each result. All 186 fields share one initialization, so reading any single field
 * runs every lookup. After that the fields can still be written, and a write changes the value
 * every later reader sees.
 */
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// The class is not static, but every member is static, so an instance would hold no state;
    /// callers use the fields through the type name. Because the class is internal, the public
    /// fields can be reached only from inside this assembly.
    /// </summary>
    internal class C_Exports_specifiques
    {
        /// <summary>
        /// NoInlining tells the JIT not to inline this method. It is a static constructor, so the
        /// runtime runs it at most once per application domain, at the first access to any static
        /// member of the type. Concurrent first readers wait until it finishes and then see every
        /// field set. If any StringTable.Get call throws, type initialization fails, and that
        /// access and every later access to any field of the class throws
        /// TypeInitializationException, not only access to fields assigned after the failing call.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        static C_Exports_specifiques()
        {
            // No field has an initializer, so every value comes from these assignments. A field
            // holds its default null only until this constructor runs, and no outside reader can
            // read a field before that. Each of the 186 statements assigns exactly one field, and
            // each field is assigned once.
            Export_ADX_Amiante_Simple = StringTable.Get(510390);
            Export_ADX_Amiante_Complet = StringTable.Get(510458);
            Export_ADX_DPE_Conclusion = StringTable.Get(510528);
            Export_ADX_DPE_CCTP = StringTable.Get(510598);
            // The keys passed to Get are all different and rise from top to bottom, from 510390
            // here at the start to 523062 at the end. No two fields share a key, so no two fields
            // are filled from the same lookup.
            Export_ADX_GAZ_ELEC = StringTable.Get(510654);
            Export_ADX_Amiante_Fiche_Exposition = StringTable.Get(510710);
            Export_ADX_ClientSpe1 = StringTable.Get(510802);
            Export_ADX_ClientSpe2_GAZELEC = StringTable.Get(510904);
            Export_ADX_ClientSpe3_Elberio = StringTable.Get(510980);
            Export_ADX_ClientSpe4_LesResidences = StringTable.Get(511052);
            Export_ADX_ClientSpe5_BSH = StringTable.Get(511142);
            Export_ADX_ClientSpe6_QUEVILLY = StringTable.Get(511210);
            Export_ADX_ClientSpe7_Amiante = StringTable.Get(511288);
            Export_ADX_ClientPeltevik_ZIP = StringTable.Get(511364);
            Export_ADX_Sytatia_Amiante = StringTable.Get(511434);
            Export_ADX_Fennevia_DPE = StringTable.Get(511518);
            Export_ADX_Harmonie_Habitat = StringTable.Get(511594);
            Export_ADX_RENLARO = StringTable.Get(511680);
            Export_ADX_Toit_Et_Joie = StringTable.Get(511736);
            Export_ADX_Fenraro = StringTable.Get(511800);
            Export_ADX_Torvinor = StringTable.Get(511856);
            Export_ADX_Geoamiante = StringTable.Get(511910);
            Export_ADX_La_Rochelle = StringTable.Get(511970);
            Export_ADX_Grand_Est = StringTable.Get(512032);
            Export_ADX_Intent = StringTable.Get(512104);
            Export_ADX_Teldevo = StringTable.Get(512156);
            Export_ADX_FinistereHabitat = StringTable.Get(512210);
            Export_ADX_Empoussierement = StringTable.Get(512284);
            Export_DPE_Complet = StringTable.Get(512354);
            Export_DPE_SDISIMP = StringTable.Get(512416);
            Export_HAP_Gartatra = StringTable.Get(512478);
            Export_DPE_Lantanix = StringTable.Get(512556);
            Export_Momento = StringTable.Get(512626);
            Export_Belvinix = StringTable.Get(512680);
            Export_Soldatra = StringTable.Get(512732);
            Export_SOLRIFEN = StringTable.Get(512788);
            Export_GED_TDF = StringTable.Get(512838);
            Export_Plaine_Commune = StringTable.Get(512892);
            Export_IDPE_DPE = StringTable.Get(512960);
            Export_BHA_DPE = StringTable.Get(513008);
            Export_Energie_Audit_AUDIT_REGION = StringTable.Get(513054);
            Export_Tortetro_DPE = StringTable.Get(513138);
            Export_SYRANOR_DPE = StringTable.Get(513218);
            Export_ACE_EXPERTISES_1_Amiante = StringTable.Get(513286);
            Export_ACE_EXPERTISES_2_Amiante_Plus = StringTable.Get(513340);
            Export_WELBELIO = StringTable.Get(513404);
            Export_ZIP_WELBELIO = StringTable.Get(513450);
            Export_OBRETIX_Export_Amiante = StringTable.Get(513492);
            // All lookups run together the first time the type is used, even if the caller needs
            // only one field. Reading one field pays for all 186 Get calls, and each later read is
            // a plain static field load with no further lookup.
            Export_HONY_Amiante = StringTable.Get(513556);
            Export_HONY_DPE = StringTable.Get(513624);
            Export_HONY_Annexe3A_Amiante = StringTable.Get(513684);
            Export_CALLENIX = StringTable.Get(513770);
            Export_Telvetor = StringTable.Get(513828);
            Export_IN_AURIS = StringTable.Get(513892);
            Export_ZIP_SELNOTRA = StringTable.Get(513940);
            Export_SELNOTRA = StringTable.Get(514006);
            Export_TALNELIN = StringTable.Get(514062);
            Export_Ab_expertises = StringTable.Get(514120);
            Export_ZIP_DEvidence = StringTable.Get(514206);
            Export_ZIP_SYDERIO = StringTable.Get(514264);
            Export_ZIP_OM_Dalsadex = StringTable.Get(514314);
            Export_CALNORIO_ODM = StringTable.Get(514374);
            Export_Ixvovik_Amiante = StringTable.Get(514440);
            Export_Ixvovik_DPE = StringTable.Get(514516);
            Export_Wellanex_Amiante = StringTable.Get(514584);
            Export_ZIP_Wellanex_IDFHabitat = StringTable.Get(514646);
            Export_Wellanex_ODM = StringTable.Get(514720);
            Export_GLOBAL_EXPERTISE_APrvlt = StringTable.Get(514778);
            Export_GLOBAL_EXPERTISE_Arras = StringTable.Get(514874);
            Export_GLOBAL_EXPERTISE_BDC_DPE = StringTable.Get(514950);
            Export_ZIP_France_Dignostics = StringTable.Get(515030);
            Export_Evnoto_Brariza_Amiante = StringTable.Get(515122);
            Export_Evnoto_Brariza_PDF = StringTable.Get(515200);
            Export_Evnoto_Habitat13 = StringTable.Get(515270);
            Export_Evnoto_Habitat77 = StringTable.Get(515338);
            Export_Evnoto_SyntheseDPE = StringTable.Get(515406);
            Export_Evnoto_Alpes_Isere_Habitat = StringTable.Get(515478);
            Export_Evnoto_AIHtdiag = StringTable.Get(515564);
            Export_SLTP_Amiante_HAP = StringTable.Get(515630);
            Export_ZENTARIO_DPE_Sarthe_Habitat = StringTable.Get(515678);
            Export_ZENTARIO_CDC_HABITAT = StringTable.Get(515762);
            Export_ZENTARIO_DPE_Client = StringTable.Get(515840);
            Export_ZENTARIO_AMIANTE_Client = StringTable.Get(515916);
            Export_Ixratro_Excel_Liste_Anomalies = StringTable.Get(516000);
            Export_MairieStHerblain_Fiche_Travaux = StringTable.Get(516092);
            Export_BridaBex = StringTable.Get(516188);
            Export_BridaBex_Amiante = StringTable.Get(516244);
            Export_TELDELIO_DPE1OPAC73 = StringTable.Get(516298);
            Export_TELDELIO_DPE2IRA = StringTable.Get(516368);
            Export_ZIP_CASBA = StringTable.Get(516432);
            Export_DPE_BraveNor = StringTable.Get(516482);
            Export_DPE_BTP = StringTable.Get(516550);
            Export_Amiante_NOVE_BTP = StringTable.Get(516596);
            Export_Plomb_NOVE_BTP = StringTable.Get(516660);
            Export_Amiante_Finistere_BTP = StringTable.Get(516720);
            Export_ZIP_BTP_Harmonie = StringTable.Get(516794);
            Export_BTP_SOLDATRA = StringTable.Get(516860);
            Export_BTP_Direction = StringTable.Get(516916);
            Export_BTP_Reside_Etudes = StringTable.Get(516966);
            Export_PYRAMIDE_SOLDATRA = StringTable.Get(517024);
            Export_ID6571_DPE = StringTable.Get(517090);
            Export_ID4147_DPE = StringTable.Get(517152);
            Export_ID4147_LOGEO = StringTable.Get(517208);
            Export_MonDiagnostiqueur_Apporteur = StringTable.Get(517264);
            Export_BUREAU_ETUDE_LEI_EXPOSITION = StringTable.Get(517316);
            Export_BUREAU_ETUDE_LEI_CSV_GLH = StringTable.Get(517410);
            Export_Belnotix_DPE_CSV = StringTable.Get(517498);
            Export_Belnotix_XML = StringTable.Get(517564);
            Export_Belnotix_DPE_OPAC = StringTable.Get(517636);
            Export_Belnotix_SDH = StringTable.Get(517700);
            Export_Belnotix_SDH_Amiante = StringTable.Get(517754);
            Export_Belnotix_Exposition = StringTable.Get(517842);
            Export_ZIP_Antilope = StringTable.Get(517932);
            Export_Belnotix_Polygone_DPE = StringTable.Get(517980);
            Export_Belnotix_RapportAMF = StringTable.Get(518036);
            Export_Belnotix_Rapport_Amiante_CSV = StringTable.Get(518118);
            Export_Belnotix_Agence_Grenoble = StringTable.Get(518204);
            Export_Belnotix_DPE_PARIS_HABITAT = StringTable.Get(518282);
            Export_Belnotix_HAP = StringTable.Get(518364);
            Export_Belnotix_DPE_Angers_Loire = StringTable.Get(518446);
            Export_Belnotix_NoveAmiante = StringTable.Get(518526);
            Export_Belnotix_NovePlomb = StringTable.Get(518614);
            Export_Belnotix_DPE_EXCEL = StringTable.Get(518698);
            Export_Belnotix_IDF_HABITAT = StringTable.Get(518786);
            Export_Belnotix_SOLDATRA = StringTable.Get(518840);
            Export_Belnotix_ENERGIE_AUDIT_AUDIT_REGION = StringTable.Get(518888);
            Export_Obrotro_Expertises_HERAULT_LOGEMENT = StringTable.Get(518944);
            Export_Patrimoine_SFG_SOPRA = StringTable.Get(519008);
            Export_Patrimoine_MC = StringTable.Get(519076);
            Export_Patrimoine_Standard = StringTable.Get(519130);
            Export_Patrimoine_Fentalia = StringTable.Get(519178);
            Export_Patrimoine_Evnoto_TDiag = StringTable.Get(519244);
            Export_Patrimoine_Evnoto_Divers_Old = StringTable.Get(519316);
            Export_Patrimoine_Evnoto_Divers_New = StringTable.Get(519394);
            Export_Patrimoine_PELMENO = StringTable.Get(519468);
            Export_Patrimoine_Belnotix_DPE = StringTable.Get(519530);
            Export_Patrimoine_Belnotix_GAZ = StringTable.Get(519628);
            Export_Patrimoine_Chevalier = StringTable.Get(519698);
            Export_Patrimoine_CDIM_TDiag_Amiante = StringTable.Get(519780);
            Export_Patrimoine_TeldeLio_DPE = StringTable.Get(519870);
            Export_OPAC_73 = StringTable.Get(519944);
            Export_Excel_NMH = StringTable.Get(520002);
            Export_Excel_LNH = StringTable.Get(520052);
            Export_ICF = StringTable.Get(520102);
            Export_HABITAT = StringTable.Get(520170);
            Export_HABITAT_DPE = StringTable.Get(520226);
            Export_OPH_Meuse_Texte = StringTable.Get(520290);
            Export_OPH_Meuse_Excel = StringTable.Get(520352);
            Export_OPH_OISE_HABITAT = StringTable.Get(520414);
            Export_ZIP_OPH_FENRERIA = StringTable.Get(520490);
            Export_OPH_FENRERIA = StringTable.Get(520570);
            Export_ZIP_SIA = StringTable.Get(520626);
            Export_ZIP_LMH = StringTable.Get(520716);
            // From here on some field names drop the Export_ prefix and start with Excel_, XML_ or
            // ZIP_ instead. A search for a single prefix therefore misses some entries, and ZIP
            // appears both as a leading prefix and after Export_.
            Excel_ZALVILIX = StringTable.Get(520806);
            XML_FIDI = StringTable.Get(520848);
            ZIP_MELNENOR_Amiante = StringTable.Get(520884);
            ZIP_MELNENOR_AmianteAPTVX = StringTable.Get(520944);
            ZIP_MELNENOR_elec = StringTable.Get(521036);
            ZIP_MELNENOR_gaz = StringTable.Get(521090);
            ZIP_MELNENOR_Plomb = StringTable.Get(521142);
            ZIP_MELNENOR_DPE = StringTable.Get(521198);
            ZIP_MELNENOR_COMPLET = StringTable.Get(521250);
            ZIP_DRALADEX = StringTable.Get(521310);
            Export_Grenoble_Habitat = StringTable.Get(521354);
            Export_ZIP_Brinoria = StringTable.Get(521414);
            Export_DPECSV_Brinoria = StringTable.Get(521466);
            Export_Amiante_Brinoria = StringTable.Get(521526);
            Export_Plomb_Brinoria = StringTable.Get(521586);
            Export_DPESynthese_Brinoria = StringTable.Get(521642);
            Export_ZIP_Altelio_CSV_DPE_Dematerialise = StringTable.Get(521712);
            Export_ZIP_Altelio_CSV_DPE_SimpleZip = StringTable.Get(521810);
            Export_ZIP_Altelio_XML_AmPbGazElec_Dematerialise = StringTable.Get(521880);
            Export_ZIP_Altelio_XML_AmPbGazElec_SimpleZip = StringTable.Get(522000);
            Excel_Registre_Infiltro = StringTable.Get(522092);
            Excel_Registre_Empoussierement = StringTable.Get(522170);
            Excel_Registre_Emp_DGS_SCOLA = StringTable.Get(522254);
            Excel_Registre_Radon = StringTable.Get(522336);
            Excel_Registre_Meuble = StringTable.Get(522430);
            XML_Notaire_Ralbenex = StringTable.Get(522496);
            XML_Notaire_Cytenor = StringTable.Get(522574);
            Excel_Registre_Stats_IKm = StringTable.Get(522650);
            Excel_Registre_Stats_PlombASN = StringTable.Get(522708);
            Excel_Registre_Stats_Amiante = StringTable.Get(522780);
            Excel_Registre_Stats_Certif = StringTable.Get(522886);
            Excel_Registre_Stats_SI_Amiante_DeclarationA = StringTable.Get(522968);
            // This is the last lookup. When the constructor returns, all 186 fields declared below
            // have been assigned, in the same order in which they are declared.
            Excel_Registre_Stats_SI_Amiante_MLAD = StringTable.Get(523062);
        }

        #region Definitions -----------------------------------------------------------------------

        /// <summary>
        /// Each field gets its value only from its assignment in the static constructor above. A
        /// new field added here without a matching assignment there stays null. The declarations
        /// follow the assignments one for one and in the same order, so a missing or extra entry
        /// shows up when the two lists are compared side by side.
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
        public static string Export_ADX_ClientSpe6_QUEVILLY;
        public static string Export_ADX_ClientSpe7_Amiante;
        public static string Export_ADX_ClientPeltevik_ZIP;
        public static string Export_ADX_Sytatia_Amiante;
        public static string Export_ADX_Fennevia_DPE;
        public static string Export_ADX_Harmonie_Habitat;
        public static string Export_ADX_RENLARO;
        public static string Export_ADX_Toit_Et_Joie;
        public static string Export_ADX_Fenraro;
        public static string Export_ADX_Torvinor;
        public static string Export_ADX_Geoamiante;
        public static string Export_ADX_La_Rochelle;
        public static string Export_ADX_Grand_Est;
        public static string Export_ADX_Intent;
        public static string Export_ADX_Teldevo;
        public static string Export_ADX_FinistereHabitat;
        public static string Export_ADX_Empoussierement;
        /// <summary>
        /// These fields are static but not readonly, so any code in the assembly can assign them.
        /// Nothing in this class restores the value from StringTable afterwards; a replaced value
        /// stays in place for the rest of the application domain.
        /// </summary>
        public static string Export_DPE_Complet;
        public static string Export_DPE_SDISIMP;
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
        public static string Export_MairieStHerblain_Fiche_Travaux;
        public static string Export_BridaBex;
        public static string Export_BridaBex_Amiante;
        public static string Export_TELDELIO_DPE1OPAC73;
        public static string Export_TELDELIO_DPE2IRA;
        public static string Export_ZIP_CASBA;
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
        public static string Export_ID4147_LOGEO;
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
        public static string Export_Patrimoine_SFG_SOPRA;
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
        /// The fields from here to the end are declared without the Export_ prefix, just as they
        /// are assigned without it in the constructor. A search by name has to cover the Excel_,
        /// XML_ and ZIP_ prefixes as well.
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
        /// <summary>
        /// This is the last of the 186 declarations. It is paired with the last assignment in the
        /// static constructor, the one that uses the highest key, 523062.
        /// </summary>
        public static string Excel_Registre_Stats_SI_Amiante_MLAD;

        #endregion Definitions --------------------------------------------------------------------
    }
}
