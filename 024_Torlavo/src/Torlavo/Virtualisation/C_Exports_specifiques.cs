/*
 * Holds a fixed set of strings, each fetched once from StringTable by a literal numeric key and
 * kept in a public static field for other code to read. All loading happens in the static
 * constructor, which C# runs once, before the first outside access to any static field. It assigns
 * the fields one statement at a time, in the order they are declared, with keys that rise with
 * every field from 686_240 to 698_912. Each field's value is whatever StringTable.Get returned for
 * its key. The fields are not readonly, so code elsewhere can still replace a value after loading.
 */
using Torlavo.Virtualisation;




namespace Torlavo.Virtualisation
{
    /// <summary>
    /// The class has no access modifier, so it is internal. It has no instance members, and its
    /// only code is the static constructor, so using it means reading the public static fields
    /// below.
    /// </summary>
    class C_Exports_specifiques
    {
        /// <summary>
        /// Like every field here, it has no initializer and starts as null. Code outside the class
        /// never observes that default, because the runtime finishes the static constructor before
        /// the first outside read of any field.
        /// </summary>
        public static string Export_ADX_Amiante_Simple;
        public static string Export_ADX_Amiante_Complet;
        public static string Export_ADX_DPE_Conclusion;
        public static string Export_ADX_DPE_CCTP;
        public static string Export_ADX_GAZ_ELEC;
        public static string Export_ADX_Amiante_Fiche_Exposition;
        /// <summary>
        /// The numbered suffixes in this run of names, 1 through 7, are never used to compute
        /// anything. Each field is loaded by its own literal key: 686_652 for the first and 687_138
        /// for the seventh.
        /// </summary>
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
        public static string Export_ADX_Syrobex;
        public static string Export_ADX_La_Rochelle;
        public static string Export_ADX_Grand_Est;
        public static string Export_ADX_Intent;
        public static string Export_ADX_Teldevo;
        public static string Export_ADX_FinistereHabitat;
        public static string Export_ADX_Empoussierement;
        /// <summary>
        /// From here the names drop the ADX part, but the same constructor loads them. The key run
        /// carries on without a break, from 688_134 to 688_204.
        /// </summary>
        public static string Export_DPE_Complet;
        public static string Export_DPE_SDISIMP;
        public static string Export_HAP_Gartatra;
        public static string Export_DPE_Lantanix;
        public static string Export_Momento;
        public static string Export_Belvinix;
        public static string Export_Soldatra;
        public static string Export_SOLRIFEN;
        /// <summary>
        /// The constructor assigns fields in this declaration order. C# does not require that,
        /// because each assignment names its field, so moving a declaration does not change the
        /// value the field receives.
        /// </summary>
        public static string Export_GED_TDF;

        /// <summary>
        /// This field is set apart by blank lines only, and layout has no effect. Its key, 688_742,
        /// falls between those of its neighbours, 688_688 and 688_810.
        /// </summary>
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
        public static string Export_IXRIFEN_Amiante;
        public static string Export_IXRIFEN_DPE;
        public static string Export_IXRIFEN_Annexe3A_Amiante;
        public static string Export_CALLENIX;
        public static string Export_Telvetor;
        public static string Export_IN_ALTALIA;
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

        public static string Export_DPPZalveTro;
        public static string Export_DPPZalveTro_Amiante;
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

        /// <summary>
        /// The digits in these names are part of the identifiers only and have no link to the keys
        /// used to load them: 692_940, 693_002 and 693_058.
        /// </summary>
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




        /// <summary>
        /// The four blank lines above do not start a new scheme. These fields carry the key run
        /// straight on, from 695_720 for the previous field to 695_794 here.
        /// </summary>
        public static string Export_OPAC_73;
        public static string Export_Excel_NMH;
        public static string Export_Excel_LNH;
        public static string Export_ICF;
        /// <summary>
        /// One statement declares two fields, but each is a separate field with its own key in the
        /// constructor: 696_020 for the first and 696_076 for the second.
        /// </summary>
        public static string Export_HABITAT, Export_HABITAT_DPE;

        public static string Export_OPH_Meuse_Texte, Export_OPH_Meuse_Excel;
        public static string Export_OPH_OISE_HABITAT;
        public static string Export_ZIP_OPH_FENRERIA, Export_OPH_FENRERIA;
        public static string Export_ZIP_SIA, Export_ZIP_LMH;
        public static string Excel_ZALVILIX;
        /// <summary>
        /// This field and the one above drop the Export_ prefix but are loaded the same way, at
        /// 696_698 and 696_656. The prefix plays no part in the lookup.
        /// </summary>
        public static string XML_FIDI;
        public static string ZIP_MELNENOR_Amiante;
        /// <summary>
        /// These six fields share one declaration, so they share its modifiers: all are public,
        /// static and writable. Splitting the statement would not change how or when they are
        /// loaded.
        /// </summary>
        public static string ZIP_MELNENOR_AmianteAPTVX, ZIP_MELNENOR_elec, ZIP_MELNENOR_gaz, ZIP_MELNENOR_Plomb, ZIP_MELNENOR_DPE, ZIP_MELNENOR_COMPLET;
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

        /// <summary>
        /// The remaining fields are named Excel_ or XML_ rather than Export_. The same constructor
        /// loads them in the same way, and they end the key run.
        /// </summary>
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
        /// A C# static constructor takes no access modifier and no parameters. The runtime calls it
        /// exactly once, before the first access to a static member, and blocks other threads that
        /// touch the class in the meantime. If any StringTable.Get call here throws, the exception
        /// surfaces as a TypeInitializationException, and every later use of the class in the same
        /// application domain throws again rather than retrying.
        /// </summary>
        static C_Exports_specifiques()
        {
            // The literal 686_240 is the int 686240; the underscore is only a C# digit separator,
            // so writing 686240 would pass the same key. Each assignment uses only its own
            // literal, so no statement depends on a field set earlier.
            Export_ADX_Amiante_Simple = StringTable.Get(686_240);
            // The keys are not evenly spaced. From 686_240 to 686_308 is a step of 68, and from
            // 686_308 to 686_378 a step of 70. A new field's key therefore cannot be worked out
            // from its neighbours and must be the exact value StringTable holds the text under.
            Export_ADX_Amiante_Complet = StringTable.Get(686_308);
            Export_ADX_DPE_Conclusion = StringTable.Get(686_378);
            Export_ADX_DPE_CCTP = StringTable.Get(686_448);
            Export_ADX_GAZ_ELEC = StringTable.Get(686_504);
            Export_ADX_Amiante_Fiche_Exposition = StringTable.Get(686_560);
            Export_ADX_ClientSpe1 = StringTable.Get(686_652);
            Export_ADX_ClientSpe2_GAZELEC = StringTable.Get(686_754);
            Export_ADX_ClientSpe3_Elberio = StringTable.Get(686_830);
            Export_ADX_ClientSpe4_LesResidences = StringTable.Get(686_902);
            Export_ADX_ClientSpe5_BSH = StringTable.Get(686_992);
            Export_ADX_ClientSpe6_QUEVILLY = StringTable.Get(687_060);
            Export_ADX_ClientSpe7_Amiante = StringTable.Get(687_138);
            Export_ADX_ClientPeltevik_ZIP = StringTable.Get(687_214);
            Export_ADX_Sytatia_Amiante = StringTable.Get(687_284);
            Export_ADX_Fennevia_DPE = StringTable.Get(687_368);
            Export_ADX_Harmonie_Habitat = StringTable.Get(687_444);
            Export_ADX_RENLARO = StringTable.Get(687_530);
            Export_ADX_Toit_Et_Joie = StringTable.Get(687_586);
            Export_ADX_Fenraro = StringTable.Get(687_650);
            Export_ADX_Torvinor = StringTable.Get(687_706);
            Export_ADX_Syrobex = StringTable.Get(687_760);
            Export_ADX_La_Rochelle = StringTable.Get(687_820);
            Export_ADX_Grand_Est = StringTable.Get(687_882);
            Export_ADX_Intent = StringTable.Get(687_954);
            Export_ADX_Teldevo = StringTable.Get(688_006);
            Export_ADX_FinistereHabitat = StringTable.Get(688_060);
            Export_ADX_Empoussierement = StringTable.Get(688_134);
            // Returned strings are stored as they come, with no check. A null or empty result from
            // StringTable.Get ends up in the field, and the class has no fallback value.
            Export_DPE_Complet = StringTable.Get(688_204);
            Export_DPE_SDISIMP = StringTable.Get(688_266);
            Export_HAP_Gartatra = StringTable.Get(688_328);
            Export_DPE_Lantanix = StringTable.Get(688_406);
            Export_Momento = StringTable.Get(688_476);
            Export_Belvinix = StringTable.Get(688_530);
            Export_Soldatra = StringTable.Get(688_582);
            Export_SOLRIFEN = StringTable.Get(688_638);
            Export_GED_TDF = StringTable.Get(688_688);
            // Changing a key here changes only this field. The constructor never reads back a
            // field it has set, so no other assignment depends on this one.
            Export_Plaine_Commune = StringTable.Get(688_742);
            Export_IDPE_DPE = StringTable.Get(688_810);
            Export_BHA_DPE = StringTable.Get(688_858);
            Export_Energie_Audit_AUDIT_REGION = StringTable.Get(688_904);
            Export_Tortetro_DPE = StringTable.Get(688_988);
            Export_SYRANOR_DPE = StringTable.Get(689_068);
            Export_ACE_EXPERTISES_1_Amiante = StringTable.Get(689_136);
            Export_ACE_EXPERTISES_2_Amiante_Plus = StringTable.Get(689_190);
            Export_WELBELIO = StringTable.Get(689_254);
            Export_ZIP_WELBELIO = StringTable.Get(689_300);
            Export_OBRETIX_Export_Amiante = StringTable.Get(689_342);
            Export_IXRIFEN_Amiante = StringTable.Get(689_406);
            Export_IXRIFEN_DPE = StringTable.Get(689_474);
            Export_IXRIFEN_Annexe3A_Amiante = StringTable.Get(689_534);
            Export_CALLENIX = StringTable.Get(689_620);
            Export_Telvetor = StringTable.Get(689_678);
            Export_IN_ALTALIA = StringTable.Get(689_742);
            Export_ZIP_SELNOTRA = StringTable.Get(689_790);
            Export_SELNOTRA = StringTable.Get(689_856);
            Export_TALNELIN = StringTable.Get(689_912);
            Export_Ab_expertises = StringTable.Get(689_970);
            Export_ZIP_DEvidence = StringTable.Get(690_056);
            Export_ZIP_SYDERIO = StringTable.Get(690_114);
            Export_ZIP_OM_Dalsadex = StringTable.Get(690_164);
            Export_CALNORIO_ODM = StringTable.Get(690_224);
            Export_Ixvovik_Amiante = StringTable.Get(690_290);
            Export_Ixvovik_DPE = StringTable.Get(690_366);
            Export_Wellanex_Amiante = StringTable.Get(690_434);
            Export_ZIP_Wellanex_IDFHabitat = StringTable.Get(690_496);
            Export_Wellanex_ODM = StringTable.Get(690_570);
            Export_GLOBAL_EXPERTISE_APrvlt = StringTable.Get(690_628);
            Export_GLOBAL_EXPERTISE_Arras = StringTable.Get(690_724);
            Export_GLOBAL_EXPERTISE_BDC_DPE = StringTable.Get(690_800);
            Export_ZIP_France_Dignostics = StringTable.Get(690_880);
            Export_Evnoto_Brariza_Amiante = StringTable.Get(690_972);
            Export_Evnoto_Brariza_PDF = StringTable.Get(691_050);
            Export_Evnoto_Habitat13 = StringTable.Get(691_120);
            Export_Evnoto_Habitat77 = StringTable.Get(691_188);
            Export_Evnoto_SyntheseDPE = StringTable.Get(691_256);
            Export_Evnoto_Alpes_Isere_Habitat = StringTable.Get(691_328);
            Export_Evnoto_AIHtdiag = StringTable.Get(691_414);
            Export_SLTP_Amiante_HAP = StringTable.Get(691_480);
            // The four ZENTARIO names have consecutive keys, 691_528 through 691_766, matching
            // their declaration order.
            Export_ZENTARIO_DPE_Sarthe_Habitat = StringTable.Get(691_528);
            Export_ZENTARIO_CDC_HABITAT = StringTable.Get(691_612);
            Export_ZENTARIO_DPE_Client = StringTable.Get(691_690);
            Export_ZENTARIO_AMIANTE_Client = StringTable.Get(691_766);
            // This field is declared alone between blank lines but loaded straight after the group
            // before it, at 691_850, which is 84 above 691_766.
            Export_Ixratro_Excel_Liste_Anomalies = StringTable.Get(691_850);
            Export_MairieStHerblain_Fiche_Travaux = StringTable.Get(691_942);
            Export_DPPZalveTro = StringTable.Get(692_038);
            Export_DPPZalveTro_Amiante = StringTable.Get(692_094);
            Export_TELDELIO_DPE1OPAC73 = StringTable.Get(692_148);
            Export_TELDELIO_DPE2IRA = StringTable.Get(692_218);
            Export_ZIP_CALMEVAN = StringTable.Get(692_282);
            Export_DPE_BraveNor = StringTable.Get(692_332);
            Export_DPE_BTP = StringTable.Get(692_400);
            Export_Amiante_NOVE_BTP = StringTable.Get(692_446);
            Export_Plomb_NOVE_BTP = StringTable.Get(692_510);
            Export_Amiante_Finistere_BTP = StringTable.Get(692_570);
            Export_ZIP_BTP_Harmonie = StringTable.Get(692_644);
            Export_BTP_SOLDATRA = StringTable.Get(692_710);
            Export_BTP_Direction = StringTable.Get(692_766);
            Export_BTP_Reside_Etudes = StringTable.Get(692_816);
            Export_PYRAMIDE_SOLDATRA = StringTable.Get(692_874);
            Export_ID6571_DPE = StringTable.Get(692_940);
            Export_ID4147_DPE = StringTable.Get(693_002);
            Export_ID4147_WELTANIA = StringTable.Get(693_058);
            Export_MonDiagnostiqueur_Apporteur = StringTable.Get(693_114);
            Export_BUREAU_ETUDE_LEI_EXPOSITION = StringTable.Get(693_166);
            Export_BUREAU_ETUDE_LEI_CSV_GLH = StringTable.Get(693_260);
            // The Belnotix names are declared in groups separated by blank lines, with
            // Export_ZIP_Antilope in between. Their keys still run in one unbroken ascending
            // sequence, so the blank lines group the code without affecting lookup.
            Export_Belnotix_DPE_CSV = StringTable.Get(693_348);
            Export_Belnotix_XML = StringTable.Get(693_414);
            Export_Belnotix_DPE_OPAC = StringTable.Get(693_486);
            Export_Belnotix_SDH = StringTable.Get(693_550);
            Export_Belnotix_SDH_Amiante = StringTable.Get(693_604);
            Export_Belnotix_Exposition = StringTable.Get(693_692);
            Export_ZIP_Antilope = StringTable.Get(693_782);
            Export_Belnotix_Polygone_DPE = StringTable.Get(693_830);
            Export_Belnotix_RapportAMF = StringTable.Get(693_886);
            Export_Belnotix_Rapport_Amiante_CSV = StringTable.Get(693_968);
            Export_Belnotix_Agence_Grenoble = StringTable.Get(694_054);
            Export_Belnotix_DPE_PARIS_HABITAT = StringTable.Get(694_132);
            Export_Belnotix_HAP = StringTable.Get(694_214);
            Export_Belnotix_DPE_Angers_Loire = StringTable.Get(694_296);
            Export_Belnotix_NoveAmiante = StringTable.Get(694_376);
            Export_Belnotix_NovePlomb = StringTable.Get(694_464);
            Export_Belnotix_DPE_EXCEL = StringTable.Get(694_548);
            Export_Belnotix_IDF_HABITAT = StringTable.Get(694_636);
            Export_Belnotix_SOLDATRA = StringTable.Get(694_690);
            Export_Belnotix_ENERGIE_AUDIT_AUDIT_REGION = StringTable.Get(694_738);
            Export_Obrotro_Expertises_HERAULT_LOGEMENT = StringTable.Get(694_794);
            // Each Patrimoine name has its own key. Export_Patrimoine_Evnoto_Divers_Old and
            // Export_Patrimoine_Evnoto_Divers_New are looked up separately, so changing one does
            // not change the other.
            Export_Patrimoine_SFG_DRALEVIK = StringTable.Get(694_858);
            Export_Patrimoine_MC = StringTable.Get(694_926);
            Export_Patrimoine_Standard = StringTable.Get(694_980);
            Export_Patrimoine_Fentalia = StringTable.Get(695_028);
            Export_Patrimoine_Evnoto_TDiag = StringTable.Get(695_094);
            Export_Patrimoine_Evnoto_Divers_Old = StringTable.Get(695_166);
            Export_Patrimoine_Evnoto_Divers_New = StringTable.Get(695_244);
            Export_Patrimoine_PELMENO = StringTable.Get(695_318);
            Export_Patrimoine_Belnotix_DPE = StringTable.Get(695_380);
            Export_Patrimoine_Belnotix_GAZ = StringTable.Get(695_478);
            Export_Patrimoine_Chevalier = StringTable.Get(695_548);
            Export_Patrimoine_CDIM_TDiag_Amiante = StringTable.Get(695_630);
            Export_Patrimoine_TeldeLio_DPE = StringTable.Get(695_720);
            Export_OPAC_73 = StringTable.Get(695_794);
            // These two near-identical names are told apart only by their keys, 695_852 and
            // 695_902. Swapping the keys would swap their text without any error.
            Export_Excel_NMH = StringTable.Get(695_852);
            Export_Excel_LNH = StringTable.Get(695_902);
            Export_ICF = StringTable.Get(695_952);
            // The two fields from the shared declaration are assigned in separate statements.
            // Dropping either line leaves that field null without affecting the other.
            Export_HABITAT = StringTable.Get(696_020);
            Export_HABITAT_DPE = StringTable.Get(696_076);
            Export_OPH_Meuse_Texte = StringTable.Get(696_140);
            Export_OPH_Meuse_Excel = StringTable.Get(696_202);
            Export_OPH_OISE_HABITAT = StringTable.Get(696_264);
            Export_ZIP_OPH_FENRERIA = StringTable.Get(696_340);
            Export_OPH_FENRERIA = StringTable.Get(696_420);
            Export_ZIP_SIA = StringTable.Get(696_476);
            Export_ZIP_LMH = StringTable.Get(696_566);
            Excel_ZALVILIX = StringTable.Get(696_656);
            XML_FIDI = StringTable.Get(696_698);
            // The seven ZIP_MELNENOR names are loaded one after another, from 696_734 up to
            // 697_100, in the order they are declared.
            ZIP_MELNENOR_Amiante = StringTable.Get(696_734);
            ZIP_MELNENOR_AmianteAPTVX = StringTable.Get(696_794);
            ZIP_MELNENOR_elec = StringTable.Get(696_886);
            ZIP_MELNENOR_gaz = StringTable.Get(696_940);
            ZIP_MELNENOR_Plomb = StringTable.Get(696_992);
            ZIP_MELNENOR_DPE = StringTable.Get(697_048);
            ZIP_MELNENOR_COMPLET = StringTable.Get(697_100);
            ZIP_DRALADEX = StringTable.Get(697_160);
            Export_Grenoble_Habitat = StringTable.Get(697_204);
            Export_ZIP_Brinoria = StringTable.Get(697_264);
            Export_DPECSV_Brinoria = StringTable.Get(697_316);
            Export_Amiante_Brinoria = StringTable.Get(697_376);
            Export_Plomb_Brinoria = StringTable.Get(697_436);
            // The five fields just assigned share a name suffix but have five separate keys, from
            // 697_264 to 697_492. Changing one key affects only the field on that line.
            Export_DPESynthese_Brinoria = StringTable.Get(697_492);
            // The four Altelio names come in two pairs, Dematerialise and SimpleZip, each under
            // its own key. A caller that picks between them gets two distinct strings only if the
            // table holds distinct text under each key.
            Export_ZIP_Altelio_CSV_DPE_Dematerialise = StringTable.Get(697_562);
            Export_ZIP_Altelio_CSV_DPE_SimpleZip = StringTable.Get(697_660);
            Export_ZIP_Altelio_XML_AmPbGazElec_Dematerialise = StringTable.Get(697_730);
            Export_ZIP_Altelio_XML_AmPbGazElec_SimpleZip = StringTable.Get(697_850);
            // This starts the final group, at 697_942, which is 92 above the last Altelio key,
            // 697_850.
            Excel_Registre_Infiltro = StringTable.Get(697_942);
            Excel_Registre_Empoussierement = StringTable.Get(698_020);
            Excel_Registre_Emp_DGS_SCOLA = StringTable.Get(698_104);
            Excel_Registre_Radon = StringTable.Get(698_186);
            Excel_Registre_Meuble = StringTable.Get(698_280);
            XML_Notaire_Ralbenex = StringTable.Get(698_346);
            // The two XML_Notaire fields sit among the Registre fields in both declaration and key
            // order, at 698_346 and 698_424. So the Excel_Registre_ names do not form one unbroken
            // key range: 698_280 is followed by these two before 698_500 resumes the Registre
            // names.
            XML_Notaire_Cytenor = StringTable.Get(698_424);
            Excel_Registre_Stats_IKm = StringTable.Get(698_500);
            Excel_Registre_Stats_PlombASN = StringTable.Get(698_558);
            Excel_Registre_Stats_Amiante = StringTable.Get(698_630);
            Excel_Registre_Stats_Certif = StringTable.Get(698_736);
            Excel_Registre_Stats_SI_Amiante_DeclarationA = StringTable.Get(698_818);
            // This is the last assignment and the highest key, 698_912. When it returns, the
            // constructor has set every declared field exactly once.
            Excel_Registre_Stats_SI_Amiante_MLAD = StringTable.Get(698_912);
        }
    }
}
