/*
 * Holds a fixed table of 189 named string values. Each value is produced once, when the class is
 * initialized, by passing a distinct integer to dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6.
 * No field refers to another, so each value depends only on that call and its argument. Other code
 * reads the fields by name. The first read of any one field makes the runtime run every
 * initializer in declaration order, so the cost and any failure of all 189 calls come at once.
 */
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// The class has no access modifier, so it is internal to its assembly. It is not static, but
    /// it has no instance members, so an instance would hold no data. It has no static constructor,
    /// so the runtime may run the field initializers at any point before the first static field
    /// read, not only at that read.
    /// </summary>
    class C_Exports_Nom_Logiciel
    {


        /// <summary>
        /// Every field is a public static string that is neither const nor readonly. Its value
        /// exists only at run time, so it cannot be used as a switch case label, an attribute
        /// argument or a default parameter value, and callers must compare against the field
        /// itself. Any assignment elsewhere in the assembly would change the value that every later
        /// reader sees.
        /// </summary>
        public static string OBDELIX__CRM = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(477714);
        /// <summary>
        /// The arguments rise strictly from each field to the next, and no two fields share one.
        /// Nothing here checks that arguments are unique, so a new field given a reused argument
        /// would simply receive whatever the call returns for it.
        /// </summary>
        public static string OBDELIX__CRM2 = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(477736);
        public static string OBDELIX__Amiante_Simple = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(477760);
        public static string OBDELIX__Amiante_Complet = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(477804);
        public static string OBDELIX__DPE_Conclusion = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(477850);
        public static string OBDELIX__DPE_CCTP = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(477894);
        public static string OBDELIX__DPE_GAZ_ELEC = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(477926);
        public static string OBDELIX__Amiante_Fiche_Exposition = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(477966);
        public static string OBDELIX__ClientSpe1 = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(478030);
        public static string OBDELIX__ClientSpe2_GAZELEC = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(478066);
        public static string OBDELIX__ClientSpe3_Elberio = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(478118);
        public static string OBDELIX__ClientSpe4_LesResidences = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(478166);
        public static string OBDELIX__ClientSpe5_BSH = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(478230);
        public static string OBDELIX__ClientSpe6_QUEVILLY = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(478274);
        public static string OBDELIX__ClientSpe7_Amiante = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(478328);
        public static string OBDELIX__ClientPeltevik_ZIP = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(478380);
        public static string OBDELIX__Sytatia_Amiante = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(478432);
        public static string OBDELIX__Fennevia_DPE = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(478478);
        public static string OBDELIX__Harmonie_Habitat = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(478516);
        public static string OBDELIX__RENLARO = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(478564);
        public static string OBDELIX__Toit_Et_Joie = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(478596);
        public static string OBDELIX__Fenraro = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(478636);
        public static string OBDELIX__Torvinor = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(478668);
        public static string OBDELIX__Syrobex = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(478698);
        public static string OBDELIX__La_Rochelle = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(478734);
        public static string OBDELIX__Grand_Est = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(478772);
        public static string OBDELIX__Export_Intent = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(478806);
        public static string OBDELIX__Teldevo = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(478848);
        public static string OBDELIX__FinistereHabitat = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(478878);
        public static string OBDELIX__Empoussierement = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(478926);
        public static string OBDELIX__DPE_Complet = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(478972);
        public static string OBDELIX__DPE_SDISIMP = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(479010);
        public static string OBDELIX__HAP_Gartatra = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(479048);
        public static string OBDELIX__DPE_Lantanix = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(479088);
        public static string OBDELIX__Momento = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(479134);
        public static string OBDELIX__Belvinix = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(479164);
        public static string OBDELIX__Soldatra = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(479192);
        public static string OBDELIX__SOLRIFEN = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(479224);
        public static string OBDELIX__GED_TDF = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(479250);
        public static string OBDELIX__Plaine_Commune = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(479280);
        /// <summary>
        /// Here the prefix before the double underscore stops being OBDELIX. The grouping exists
        /// only in the names: the class attaches no behavior to a prefix. Moving a field elsewhere
        /// in the list changes only the order in which its initializer call runs.
        /// </summary>
        public static string IDPE__DPE = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(479324);
        public static string BHA__DPE = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(479348);
        public static string Tortetro__DPE = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(479370);
        public static string SYRANOR__DPE = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(479406);
        public static string ACE_EXPERTISES__1_Amiante = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(479438);
        public static string ACE_EXPERTISES__2_Amiante_Plus = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(479494);
        public static string OBRETIX__Export_Amiante = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(479560);
        /// <summary>
        /// SELNOTRA__1 and SELNOTRA__2 differ only in their numeric suffix. They are still separate
        /// fields with separate arguments, and both are always initialized, whichever one callers
        /// read.
        /// </summary>
        public static string SELNOTRA__1 = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(479614);
        public static string SELNOTRA__2 = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(479638);
        public static string SELRITOR__Export = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(479662);
        public static string WELBELIO__1 = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(479698);
        public static string WELBELIO__renommage = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(479724);
        public static string CALLENIX__Excel = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(479766);
        public static string Telvetor__Excel = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(479800);
        public static string IXRIFEN__Export_Amiante = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(479840);
        public static string IXRIFEN__Export_DPE = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(479886);
        public static string IXRIFEN__Export_Annexe3AAmiante = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(479924);
        public static string TALNELIN__Export = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(479986);
        public static string ABExpertises__Export = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(480022);
        public static string DEvidence__ZIP = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(480068);
        public static string SYDERIO__ZIP = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(480102);
        public static string FenvoTra__Export = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(480128);
        public static string DPPExpertHome__Export = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(480168);
        public static string DPPExpertHome__Export_Amiante = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(480216);
        public static string TELDELIO__Export_DPE1OPAC73 = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(480280);
        public static string TELDELIO__Export_DPE2IRA = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(480336);
        public static string CALMEVAN__DPE = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(480386);
        public static string BraveNor__DPE = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(480412);
        public static string BTP__DPE = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(480454);
        public static string BTP__Amiante_NOVE = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(480476);
        public static string BTP__Plomb_NOVE = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(480516);
        public static string BTP__Amiante_Finistere = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(480552);
        public static string BTP__ZIP_Harmonie = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(480602);
        public static string BTP__SOLDATRA = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(480642);
        public static string BTP__Direction = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(480672);
        public static string BTP__Reside_Etudes = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(480704);
        public static string PYRAMIDE__SOLDATRA = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(480744);
        /// <summary>
        /// ID6571__DPE and ID4147__DPE share the __DPE suffix but take different arguments, so
        /// their values are obtained independently of each other.
        /// </summary>
        public static string ID6571__DPE = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(480784);
        public static string ID4147__DPE = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(480812);
        public static string ID4147__WELTANIA = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(480840);
        public static string MonDiagnostiqueur__Apporteur = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(480872);
        public static string BUREAU__ETUDE_LEI_EXPOSITION = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(480934);
        public static string BUREAU__ETUDE_LEI_CSV_GLH = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(480996);
        /// <summary>
        /// The numbered BELNOTIX__ fields are not contiguous, because Antilope__Export and
        /// BELNOTIX__Polygone_DPE sit between them. Their numeric suffixes therefore do not match
        /// their positions in declaration order.
        /// </summary>
        public static string BELNOTIX__01 = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(481052);
        public static string BELNOTIX__02 = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(481080);
        public static string BELNOTIX__03 = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(481108);
        public static string Antilope__Export = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(481136);
        public static string BELNOTIX__04 = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(481174);
        public static string BELNOTIX__05 = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(481202);
        public static string BELNOTIX__06 = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(481230);
        public static string BELNOTIX__07 = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(481258);
        public static string BELNOTIX__08 = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(481286);
        public static string BELNOTIX__09 = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(481314);
        public static string BELNOTIX__Polygone_DPE = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(481342);
        public static string BELNOTIX__10 = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(481390);
        public static string BELNOTIX__11 = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(481418);
        public static string BELNOTIX__12 = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(481446);
        public static string BELNOTIX__13_NoveAmiante = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(481474);
        public static string BELNOTIX__14_NovePlomb = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(481526);
        public static string BELNOTIX__DPE_EXCEL = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(481574);
        public static string BELNOTIX__IDF_HABITAT = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(481616);
        public static string BELNOTIX__SOLDATRA = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(481660);
        public static string ENERGIE_AUDIT__AUDIT_REGION = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(481698);
        public static string CALNORIO__Export = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(481772);
        public static string Ixvovik__Export_Amiante = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(481808);
        public static string Ixvovik__Export_DPE = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(481862);
        public static string Wellanex__Amiante = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(481908);
        public static string Wellanex__IDFHabitat = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(481950);
        public static string Wellanex__Export_ODM = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(481998);
        public static string GlobalEXPERTISE__APrvlt = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(482046);
        public static string GlobalEXPERTISE__Arras = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(482098);
        public static string GlobalEXPERTISE__BDC_DPE = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(482148);
        public static string FranceDignostics__Export = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(482202);
        public static string ABConseil__Export = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(482256);
        public static string Evnoto__Brariza_Amiante = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(482296);
        public static string Evnoto__Brariza_PDF = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(482350);
        public static string Evnoto__Habitat13 = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(482396);
        public static string Evnoto__Habitat77 = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(482438);
        public static string Evnoto__SyntheseDPE = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(482480);
        public static string Evnoto__Alpes_Isere_Habitat = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(482526);
        public static string Evnoto__AIHtdiag = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(482588);
        public static string SLTP__Amiante_HAP = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(482630);
        public static string ZENTARIO__DPE_Sarthe_Habitat = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(482670);
        public static string ZENTARIO__CDC_HABITAT = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(482738);
        public static string ZENTARIO__DPE_CLIENT = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(482792);
        public static string ZENTARIO__Amiante_CLIENT = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(482844);
        public static string Ixratro__Export_Anomalies = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(482904);
        public static string MairieStSelvero__Export_Fiche_Travaux = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(482962);
        public static string Brinoria__DPECSV = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(483044);
        public static string Brinoria__Amiante = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(483078);
        public static string Brinoria__Plomb = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(483114);
        public static string Brinoria__DPESynthese = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(483146);
        public static string Export_OBROTRO_EXPERTISES__HERAULT_LOGEMENT = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(483190);
        public static string Patrimoine__SFG_DRALEVIK = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(483262);
        public static string Patrimoine__Standard = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(483310);
        public static string Patrimoine__Fentalia = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(483356);
        public static string Patrimoine__MC = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(483402);
        public static string Patrimoine__Evnoto_TDiag = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(483436);
        /// <summary>
        /// Patrimoine__Evnoto_Divers_old and Patrimoine__Evnoto_Divers_new are two independent
        /// fields. Both initializer calls run during type initialization, even if callers only ever
        /// read one of them.
        /// </summary>
        public static string Patrimoine__Evnoto_Divers_old = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(483492);
        public static string Patrimoine__Evnoto_Divers_new = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(483558);
        public static string Patrimoine__Belnotix_DPE = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(483624);
        public static string Patrimoine__Belnotix_GAZ = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(483676);
        public static string Patrimoine__Chevalier_AmPB = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(483728);
        public static string Patrimoine__PELMENO = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(483786);
        public static string Patrimoine__CDIM_TDiag_Amiante = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(483828);
        public static string Patrimoine__TeldeLio_DPE = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(483894);
        public static string OPAC73__Export = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(483944);
        public static string NMH__Export_Excel = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(483978);
        public static string LNH__Export_Excel = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(484018);
        public static string ICF__Export = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(484058);
        public static string HABITAT__1 = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(484086);
        public static string HABITAT__DPE = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(484112);
        public static string OPH__Meuse_text = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(484142);
        public static string OPH__Meuse_Xls = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(484176);
        public static string OPH__OISE_HABITAT = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(484208);
        public static string OPH__FENRERIA1 = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(484246);
        public static string OPH__FENRERIA2 = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(484274);
        public static string OPH__SIA = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(484302);
        public static string OPH__LMH = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(484322);
        /// <summary>
        /// From Stat_Infiltro onward, most names no longer use the double underscore separator.
        /// This affects only the identifiers; each value is still obtained the same way, through
        /// one call with its own argument.
        /// </summary>
        public static string Stat_Infiltro = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(484342);
        public static string Stat_Empoussierement = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(484376);
        public static string Stat_Emp_DGS_SCOLA = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(484424);
        public static string Stats_Radon = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(484464);
        public static string Stats_Meuble = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(484492);
        public static string Notaire_Ralbenex = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(484522);
        public static string Notaire_Cytenor_XSD = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(484560);
        public static string Notaire_Cytenor = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(484602);
        public static string ZALVILIX = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(484636);
        public static string FIDI_XML = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(484682);
        public static string MELNENOR_ZIP_Amiante = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(484704);
        public static string MELNENOR_ZIP_AmianteAPTVX = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(484750);
        public static string MELNENOR_ZIP_elec = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(484806);
        public static string MELNENOR_ZIP_gaz = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(484846);
        public static string MELNENOR_ZIP_DPE = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(484884);
        public static string MELNENOR_ZIP_Plomb = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(484922);
        public static string MELNENOR_ZIP_COMPLET = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(484964);
        public static string DRALADEX_ZIP = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(485010);
        public static string Export_Grenoble_Habitat = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(485040);
        public static string Brinoria_ZIP = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(485092);
        /// <summary>
        /// These longer identifiers are ordinary fields, initialized the same way as the rest. The
        /// length or wording of a name has no effect on the value the call returns.
        /// </summary>
        public static string OPH__Cassiopae_XML_AmPbElecGaz_Dematerialise = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(485118);
        public static string OPH__Cassiopae_XML_AmPbElecGaz_SimpleZIP = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(485212);
        public static string OPH__Cassiopae_CSV_Dpe_Dematerialise = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(485298);
        public static string OPH__Cassiopae_CSV_Dpe_SimpleZIP = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(485376);
        public static string Registre_Stats_IKm = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(485446);
        public static string Registre_Stats_PlombASN = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(485488);
        public static string Registre_Stats_Amiante = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(485540);
        public static string Registre_Stats_Certif = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(485590);
        public static string Registre_Stats_SI_Amiante_DeclarationA = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(485638);
        /// <summary>
        /// This is the last initializer to run. If L3hoFlcqP6 throws in any earlier initializer,
        /// the ones after it, including this one, do not run, and the access that triggered
        /// initialization fails with a TypeInitializationException. Every later access to this
        /// class in the same application domain then fails the same way.
        /// </summary>
        public static string Registre_Stats_SI_Amiante_MLAD = dg3ypDAonQcOidMs0w.WP6RZJql8gZrNhVA9v.L3hoFlcqP6(485720);

    }
}
