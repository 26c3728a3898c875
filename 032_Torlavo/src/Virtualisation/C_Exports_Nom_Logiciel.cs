/*
 * Holds a set of named text values shared across the program as public static strings, each set
 * once by the static constructor to the decimal text of a fixed integer. The runtime runs that
 * constructor before the first read of any field, so callers need no initialising call and never
 * see a field unset. The numbers rise strictly in the order the fields are written, from 523124 to
 * 531130, so no two fields hold the same text. Because the fields are writable and static, a value
 * changed anywhere is seen by every later reader in the process.
 */
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// The class is internal, so only this assembly can reach it. It is not declared static, so
    /// creating an instance compiles, but an instance carries no state because every member here is
    /// static.
    /// </summary>
    internal class C_Exports_Nom_Logiciel
    {
        /// <summary>
        /// None of the fields has an initializer, so each field's only value comes from its
        /// assignment in the static constructor. A field declared here but left out of the
        /// constructor reads as null.
        /// </summary>
        public static string ADX__CRM;
        /// <summary>
        /// Each value is built at run time by string interpolation, so it is a new string object
        /// rather than an interned literal. Comparisons against these fields should use string
        /// equality (== or Equals), not reference equality.
        /// </summary>
        public static string ADX__CRM2;
        public static string ADX__Amiante_Simple;
        public static string ADX__Amiante_Complet;
        public static string ADX__DPE_Conclusion;
        public static string ADX__DPE_CCTP;
        public static string ADX__DPE_GAZ_ELEC;
        public static string ADX__Amiante_Fiche_Exposition;

        /// <summary>
        /// These fields are typed string rather than declared const, so they can't be used as case
        /// labels or constant patterns in a switch. Matching an incoming value against them needs
        /// explicit equality tests.
        /// </summary>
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

        /// <summary>
        /// The blank lines between groups change nothing in the code. The constructor assigns every
        /// field in the same order as it is declared, so a declaration's value can be found by its
        /// position.
        /// </summary>
        public static string ADX__FinistereHabitat;
        public static string ADX__Empoussierement;
        public static string ADX__DPE_Complet;
        public static string ADX__DPE_SDISIMP;

        /// <summary>
        /// ADX__HAP_Diamatys through ADX__GED_TDF receive 524458 up to 524660, and each becomes a
        /// six-digit string such as "524458".
        /// </summary>
        public static string ADX__HAP_Diamatys;
        public static string ADX__DPE_Clairsienne;
        public static string ADX__Momento;
        public static string ADX__Domial;
        public static string ADX__Pandopia;
        public static string ADX__TEGIA;
        public static string ADX__GED_TDF;

        /// <summary>
        /// ADX__Plaine_Commune is the last ADX__ field and gets 524690. The next assignment, 524734
        /// for IDPE__DPE, continues the same rising sequence.
        /// </summary>
        public static string ADX__Plaine_Commune;


        public static string IDPE__DPE;

        /// <summary>
        /// None of these fields is readonly, so any code in the assembly may overwrite one. There
        /// is one copy shared by all code rather than one per instance, so such a change is global.
        /// </summary>
        public static string BHA__DPE;
        public static string Legimetrie__DPE;
        public static string COEFDIAG__DPE;
        public static string ACE_EXPERTISES__1_Amiante;
        public static string ACE_EXPERTISES__2_Amiante_Plus;
        public static string ANAPLOMB__Export_Amiante;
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
        public static string ID6571__DPE;
        public static string ID4147__DPE;
        public static string ID4147__LOGEO;
        public static string MonDiagnostiqueur__Apporteur;

        public static string BUREAU__ETUDE_LEI_EXPOSITION;
        public static string BUREAU__ETUDE_LEI_CSV_GLH;
        public static string BELNOTIX__01;
        public static string BELNOTIX__02;
        public static string BELNOTIX__03;

        /// <summary>
        /// Antilope__Export sits between BELNOTIX__03 and BELNOTIX__04 in both the declarations and
        /// the constructor. Its value, 526546, therefore lies between theirs, 526518 and 526584.
        /// </summary>
        public static string Antilope__Export;

        public static string BELNOTIX__04;
        public static string BELNOTIX__05;
        public static string BELNOTIX__06;
        public static string BELNOTIX__07;
        public static string BELNOTIX__08;
        public static string BELNOTIX__09;
        /// <summary>
        /// BELNOTIX__Polygone_DPE likewise falls between BELNOTIX__09 and BELNOTIX__10, taking
        /// 526752, between 526724 and 526800. Position in the constructor, not the numeric suffix
        /// in a name, decides which number a field gets.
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

        /// <summary>
        /// ENERGIE_AUDIT__AUDIT_REGION gets 527108. The next field, CETEBAT__Export, gets 527182,
        /// so the values still rise across the blank line.
        /// </summary>
        public static string ENERGIE_AUDIT__AUDIT_REGION;

        public static string CETEBAT__Export;
        public static string Ingediag__Export_Amiante;
        public static string Ingediag__Export_DPE;

        public static string Edifiance__Amiante;
        public static string Edifiance__IDFHabitat;
        public static string Edifiance__Export_ODM;


        /// <summary>
        /// The three GlobalEXPERTISE__ fields take 527456, 527508 and 527558, so each compares
        /// unequal to the others.
        /// </summary>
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

        /// <summary>
        /// MairieStHerblain__Export_Fiche_Travaux stands alone between blank lines but still
        /// follows the sequence, with 528372 between Novodiag__Export_Anomalies at 528314 and
        /// Cepari__DPECSV at 528454.
        /// </summary>
        public static string MairieStHerblain__Export_Fiche_Travaux;

        public static string Cepari__DPECSV;
        public static string Cepari__Amiante;
        public static string Cepari__Plomb;
        public static string Cepari__DPESynthese;

        public static string Export_INKA_EXPERTISES__HERAULT_LOGEMENT;


        /// <summary>
        /// The thirteen Patrimoine__ declarations match thirteen consecutive assignments, running
        /// from 528672 to 529304.
        /// </summary>
        public static string Patrimoine__SFG_SOPRA;
        public static string Patrimoine__Standard;
        public static string Patrimoine__Fentalia;
        public static string Patrimoine__MC;
        public static string Patrimoine__Evnoto_TDiag;
        /// <summary>
        /// Patrimoine__Evnoto_Divers_old and Patrimoine__Evnoto_Divers_new are separate fields with
        /// the values 528902 and 528968. A test against one of them will not match the other.
        /// </summary>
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
        /// Stat_ and Stats_ are different prefixes as written, and a reference must use the exact
        /// spelling. Both kinds are plain fields like the rest, with values from 529752 to 529902.
        /// </summary>
        public static string Stat_Infiltro;
        public static string Stat_Empoussierement;
        public static string Stat_Emp_DGS_SCOLA;
        public static string Stats_Radon;
        public static string Stats_Meuble;

        public static string Notaire_Ralbenex;
        /// <summary>
        /// Notaire_Cytenor_XSD and Notaire_Cytenor share a stem but hold the distinct values
        /// "529970" and "530012".
        /// </summary>
        public static string Notaire_Cytenor_XSD;
        public static string Notaire_Cytenor;
        public static string LABOCEA;
        public static string FIDI_XML;
        /// <summary>
        /// The seven DIAGINFO_ZIP_ fields take consecutive values from 530114 to 530374, so each
        /// variant can be told apart by its value alone.
        /// </summary>
        public static string DIAGINFO_ZIP_Amiante;
        public static string DIAGINFO_ZIP_AmianteAPTVX;
        public static string DIAGINFO_ZIP_elec;
        public static string DIAGINFO_ZIP_gaz;
        public static string DIAGINFO_ZIP_DPE;
        public static string DIAGINFO_ZIP_Plomb;
        public static string DIAGINFO_ZIP_COMPLET;
        public static string SOGELINK_ZIP;
        public static string Export_Grenoble_Habitat;
        public static string Cepari_ZIP;

        /// <summary>
        /// The four OPH__Cassiopae_ fields receive 530528, 530622, 530708 and 530786. The
        /// Dematerialise and SimpleZIP variants therefore never compare equal.
        /// </summary>
        public static string OPH__Cassiopae_XML_AmPbElecGaz_Dematerialise;
        public static string OPH__Cassiopae_XML_AmPbElecGaz_SimpleZIP;
        public static string OPH__Cassiopae_CSV_Dpe_Dematerialise;
        public static string OPH__Cassiopae_CSV_Dpe_SimpleZIP;


        /// <summary>
        /// The Registre_Stats_ fields end the declarations, and their constructor assignments also
        /// come last, keeping the two lists in the same order.
        /// </summary>
        public static string Registre_Stats_IKm;
        public static string Registre_Stats_PlombASN;
        public static string Registre_Stats_Amiante;
        public static string Registre_Stats_Certif;
        public static string Registre_Stats_SI_Amiante_DeclarationA;
        public static string Registre_Stats_SI_Amiante_MLAD;


        /// <summary>
        /// The runtime runs this static constructor once, before the first access to any field, and
        /// keeps it to a single run even when several threads touch the class at once. Because the
        /// class declares an explicit static constructor, the runtime may not run it early; it runs
        /// at first use. Every assignment uses only literals, so the constructor has no input that
        /// could make it fail.
        /// </summary>
        static C_Exports_Nom_Logiciel()
        {
            // Casting an int literal to int changes nothing, and the value is formatted with the
            // default format. A positive int yields only ASCII digits whatever the current
            // culture, so ADX__CRM becomes the six-character string "523124". The @ has no effect
            // here because the text contains no backslashes or quotes.
            ADX__CRM = $@"{(int)523124}";
            ADX__CRM2 = $@"{(int)523146}";
            ADX__Amiante_Simple = $@"{(int)523170}";
            ADX__Amiante_Complet = $@"{(int)523214}";
            ADX__DPE_Conclusion = $@"{(int)523260}";
            ADX__DPE_CCTP = $@"{(int)523304}";
            ADX__DPE_GAZ_ELEC = $@"{(int)523336}";
            ADX__Amiante_Fiche_Exposition = $@"{(int)523376}";
            ADX__ClientSpe1 = $@"{(int)523440}";
            ADX__ClientSpe2_GAZELEC = $@"{(int)523476}";
            ADX__ClientSpe3_Yxime = $@"{(int)523528}";
            ADX__ClientSpe4_LesResidences = $@"{(int)523576}";
            ADX__ClientSpe5_BSH = $@"{(int)523640}";
            ADX__ClientSpe6_QUEVILLY = $@"{(int)523684}";
            ADX__ClientSpe7_Amiante = $@"{(int)523738}";
            ADX__ClientVillogis_ZIP = $@"{(int)523790}";
            ADX__Orvitis_Amiante = $@"{(int)523842}";
            ADX__Alceane_DPE = $@"{(int)523888}";
            ADX__Harmonie_Habitat = $@"{(int)523926}";
            ADX__SEMMARIS = $@"{(int)523974}";
            ADX__Toit_Et_Joie = $@"{(int)524006}";
            ADX__Clesence = $@"{(int)524046}";
            ADX__Sequens = $@"{(int)524078}";
            ADX__Geoamiante = $@"{(int)524108}";
            ADX__La_Rochelle = $@"{(int)524144}";
            ADX__Grand_Est = $@"{(int)524182}";
            ADX__Export_Intent = $@"{(int)524216}";
            ADX__Domanys = $@"{(int)524258}";
            // ADX__FinistereHabitat, at 524288, directly follows ADX__Domanys at 524258. A blank
            // line separates them in the declarations, but here they are consecutive.
            ADX__FinistereHabitat = $@"{(int)524288}";
            ADX__Empoussierement = $@"{(int)524336}";
            ADX__DPE_Complet = $@"{(int)524382}";
            ADX__DPE_SDISIMP = $@"{(int)524420}";
            ADX__HAP_Diamatys = $@"{(int)524458}";
            ADX__DPE_Clairsienne = $@"{(int)524498}";
            ADX__Momento = $@"{(int)524544}";
            ADX__Domial = $@"{(int)524574}";
            ADX__Pandopia = $@"{(int)524602}";
            ADX__TEGIA = $@"{(int)524634}";
            ADX__GED_TDF = $@"{(int)524660}";
            ADX__Plaine_Commune = $@"{(int)524690}";
            // From IDPE__DPE onward the values keep rising: 524734, 524758, 524780. Because every
            // value has six digits, ordinal text order matches numeric order; for example,
            // "524758" sorts before "524780".
            IDPE__DPE = $@"{(int)524734}";
            BHA__DPE = $@"{(int)524758}";
            Legimetrie__DPE = $@"{(int)524780}";
            COEFDIAG__DPE = $@"{(int)524816}";
            ACE_EXPERTISES__1_Amiante = $@"{(int)524848}";
            ACE_EXPERTISES__2_Amiante_Plus = $@"{(int)524904}";
            ANAPLOMB__Export_Amiante = $@"{(int)524970}";
            AADENA__1 = $@"{(int)525024}";
            AADENA__2 = $@"{(int)525048}";
            INAURIS__Export = $@"{(int)525072}";
            DIAPRIM__1 = $@"{(int)525108}";
            DIAPRIM__renommage = $@"{(int)525134}";
            ARCALIA__Excel = $@"{(int)525176}";
            Expertimmo__Excel = $@"{(int)525210}";
            HONY__Export_Amiante = $@"{(int)525250}";
            HONY__Export_DPE = $@"{(int)525296}";
            HONY__Export_Annexe3AAmiante = $@"{(int)525334}";
            PRODIAG__Export = $@"{(int)525396}";
            ABExpertises__Export = $@"{(int)525432}";
            DEvidence__ZIP = $@"{(int)525478}";
            CITAE__ZIP = $@"{(int)525512}";
            OMPatrice__Export = $@"{(int)525538}";
            DPPExpertHome__Export = $@"{(int)525578}";
            DPPExpertHome__Export_Amiante = $@"{(int)525626}";
            TUVSUD__Export_DPE1OPAC73 = $@"{(int)525690}";
            TUVSUD__Export_DPE2IRA = $@"{(int)525746}";
            CASBA__DPE = $@"{(int)525796}";
            BureauVeritas__DPE = $@"{(int)525822}";
            BTP__DPE = $@"{(int)525864}";
            BTP__Amiante_NOVE = $@"{(int)525886}";
            BTP__Plomb_NOVE = $@"{(int)525926}";
            BTP__Amiante_Finistere = $@"{(int)525962}";


            // The blank lines before this assignment do not break the sequence.
            // BTP__Amiante_Finistere took 525962, and BTP__ZIP_Harmonie takes the next, larger
            // value, 526012.
            BTP__ZIP_Harmonie = $@"{(int)526012}";
            BTP__PANDOPIA = $@"{(int)526052}";
            BTP__Direction = $@"{(int)526082}";
            BTP__Reside_Etudes = $@"{(int)526114}";
            PYRAMIDE__PANDOPIA = $@"{(int)526154}";
            ID6571__DPE = $@"{(int)526194}";
            ID4147__DPE = $@"{(int)526222}";
            ID4147__LOGEO = $@"{(int)526250}";
            MonDiagnostiqueur__Apporteur = $@"{(int)526282}";
            BUREAU__ETUDE_LEI_EXPOSITION = $@"{(int)526344}";
            BUREAU__ETUDE_LEI_CSV_GLH = $@"{(int)526406}";
            BELNOTIX__01 = $@"{(int)526462}";
            BELNOTIX__02 = $@"{(int)526490}";
            BELNOTIX__03 = $@"{(int)526518}";
            Antilope__Export = $@"{(int)526546}";
            // BELNOTIX__04 picks up right after Antilope__Export, so the BELNOTIX__ values are not
            // contiguous. 526518 for BELNOTIX__03 is followed by 526584 here.
            BELNOTIX__04 = $@"{(int)526584}";
            BELNOTIX__05 = $@"{(int)526612}";
            BELNOTIX__06 = $@"{(int)526640}";
            BELNOTIX__07 = $@"{(int)526668}";
            BELNOTIX__08 = $@"{(int)526696}";
            BELNOTIX__09 = $@"{(int)526724}";
            BELNOTIX__Polygone_DPE = $@"{(int)526752}";
            BELNOTIX__10 = $@"{(int)526800}";
            BELNOTIX__11 = $@"{(int)526828}";
            BELNOTIX__12 = $@"{(int)526856}";
            BELNOTIX__13_NoveAmiante = $@"{(int)526884}";
            BELNOTIX__14_NovePlomb = $@"{(int)526936}";
            BELNOTIX__DPE_EXCEL = $@"{(int)526984}";

            BELNOTIX__IDF_HABITAT = $@"{(int)527026}";

            BELNOTIX__PANDOPIA = $@"{(int)527070}";

            ENERGIE_AUDIT__AUDIT_REGION = $@"{(int)527108}";

            CETEBAT__Export = $@"{(int)527182}";
            Ingediag__Export_Amiante = $@"{(int)527218}";
            Ingediag__Export_DPE = $@"{(int)527272}";
            Edifiance__Amiante = $@"{(int)527318}";
            Edifiance__IDFHabitat = $@"{(int)527360}";
            Edifiance__Export_ODM = $@"{(int)527408}";


            // The GlobalEXPERTISE__ assignments follow two blank lines without breaking the
            // sequence: 527456 comes after Edifiance__Export_ODM at 527408.
            GlobalEXPERTISE__APrvlt = $@"{(int)527456}";
            GlobalEXPERTISE__Arras = $@"{(int)527508}";
            GlobalEXPERTISE__BDC_DPE = $@"{(int)527558}";
            FranceDignostics__Export = $@"{(int)527612}";
            ABConseil__Export = $@"{(int)527666}";
            Evnoto__Logirem_Amiante = $@"{(int)527706}";
            Evnoto__Logirem_PDF = $@"{(int)527760}";
            Evnoto__Habitat13 = $@"{(int)527806}";
            Evnoto__Habitat77 = $@"{(int)527848}";
            Evnoto__SyntheseDPE = $@"{(int)527890}";
            Evnoto__Alpes_Isere_Habitat = $@"{(int)527936}";
            Evnoto__AIHtdiag = $@"{(int)527998}";

            SLTP__Amiante_HAP = $@"{(int)528040}";
            BATISEXPERT__DPE_Sarthe_Habitat = $@"{(int)528080}";
            BATISEXPERT__CDC_HABITAT = $@"{(int)528148}";

            BATISEXPERT__DPE_CLIENT = $@"{(int)528202}";
            BATISEXPERT__Amiante_CLIENT = $@"{(int)528254}";
            Novodiag__Export_Anomalies = $@"{(int)528314}";

            MairieStHerblain__Export_Fiche_Travaux = $@"{(int)528372}";

            // The four Cepari__ fields get 528454, 528488, 528524 and 528556. Cepari_ZIP, with a
            // single underscore, is a different field assigned much later, to 530502.
            Cepari__DPECSV = $@"{(int)528454}";
            Cepari__Amiante = $@"{(int)528488}";
            Cepari__Plomb = $@"{(int)528524}";
            Cepari__DPESynthese = $@"{(int)528556}";

            Export_INKA_EXPERTISES__HERAULT_LOGEMENT = $@"{(int)528600}";


            // Patrimoine__SFG_SOPRA opens its run at 528672. The last field of the run,
            // Patrimoine__TuvSud_DPE, ends it at 529304, just before OPAC73__Export at 529354.
            Patrimoine__SFG_SOPRA = $@"{(int)528672}";
            Patrimoine__Standard = $@"{(int)528720}";
            Patrimoine__Fentalia = $@"{(int)528766}";
            Patrimoine__MC = $@"{(int)528812}";
            Patrimoine__Evnoto_TDiag = $@"{(int)528846}";
            Patrimoine__Evnoto_Divers_old = $@"{(int)528902}";
            Patrimoine__Evnoto_Divers_new = $@"{(int)528968}";
            Patrimoine__Belnotix_DPE = $@"{(int)529034}";
            Patrimoine__Belnotix_GAZ = $@"{(int)529086}";
            Patrimoine__Chevalier_AmPB = $@"{(int)529138}";
            Patrimoine__PAGOMA = $@"{(int)529196}";
            Patrimoine__CDIM_TDiag_Amiante = $@"{(int)529238}";
            Patrimoine__TuvSud_DPE = $@"{(int)529304}";


            // OPAC73__Export through OPH__LMH continue the rise from 529354 to 529732, matching
            // their declaration order one for one.
            OPAC73__Export = $@"{(int)529354}";
            NMH__Export_Excel = $@"{(int)529388}";
            LNH__Export_Excel = $@"{(int)529428}";
            ICF__Export = $@"{(int)529468}";
            HABITAT__1 = $@"{(int)529496}";
            HABITAT__DPE = $@"{(int)529522}";
            OPH__Meuse_text = $@"{(int)529552}";
            OPH__Meuse_Xls = $@"{(int)529586}";
            OPH__OISE_HABITAT = $@"{(int)529618}";
            OPH__LOGEAL1 = $@"{(int)529656}";
            OPH__LOGEAL2 = $@"{(int)529684}";
            OPH__SIA = $@"{(int)529712}";
            OPH__LMH = $@"{(int)529732}";
            Stat_Infiltro = $@"{(int)529752}";
            Stat_Empoussierement = $@"{(int)529786}";
            Stat_Emp_DGS_SCOLA = $@"{(int)529834}";
            Stats_Radon = $@"{(int)529874}";
            Stats_Meuble = $@"{(int)529902}";
            Notaire_Ralbenex = $@"{(int)529932}";
            Notaire_Cytenor_XSD = $@"{(int)529970}";
            Notaire_Cytenor = $@"{(int)530012}";
            LABOCEA = $@"{(int)530046}";
            FIDI_XML = $@"{(int)530092}";
            DIAGINFO_ZIP_Amiante = $@"{(int)530114}";
            DIAGINFO_ZIP_AmianteAPTVX = $@"{(int)530160}";
            DIAGINFO_ZIP_elec = $@"{(int)530216}";
            DIAGINFO_ZIP_gaz = $@"{(int)530256}";
            DIAGINFO_ZIP_DPE = $@"{(int)530294}";
            DIAGINFO_ZIP_Plomb = $@"{(int)530332}";
            DIAGINFO_ZIP_COMPLET = $@"{(int)530374}";
            SOGELINK_ZIP = $@"{(int)530420}";
            Export_Grenoble_Habitat = $@"{(int)530450}";
            Cepari_ZIP = $@"{(int)530502}";


            // This assignment and the three after it fill the OPH__Cassiopae_ fields in the same
            // order as they are declared. Swapping two of these lines would swap their values and
            // change which variant matches a given string.
            OPH__Cassiopae_XML_AmPbElecGaz_Dematerialise = $@"{(int)530528}";
            OPH__Cassiopae_XML_AmPbElecGaz_SimpleZIP = $@"{(int)530622}";
            OPH__Cassiopae_CSV_Dpe_Dematerialise = $@"{(int)530708}";
            OPH__Cassiopae_CSV_Dpe_SimpleZIP = $@"{(int)530786}";


            // The Registre_Stats_ values begin at 530856, above every earlier field, so no
            // Registre_Stats_ field equals any other field.
            Registre_Stats_IKm = $@"{(int)530856}";
            Registre_Stats_PlombASN = $@"{(int)530898}";
            Registre_Stats_Amiante = $@"{(int)530950}";
            Registre_Stats_Certif = $@"{(int)531000}";
            Registre_Stats_SI_Amiante_DeclarationA = $@"{(int)531048}";
            // The largest value, "531130", still has six digits, so the equal-length text ordering
            // noted above holds for every field in the class.
            Registre_Stats_SI_Amiante_MLAD = $@"{(int)531130}";
        }
    }

}
