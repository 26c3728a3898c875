using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Holds one public static string per export, statistics, notary, laboratory or registry
    /// feature. Each field's value comes from Torlavo.Sys.DecaliChiffreDansTexte, called with a
    /// source text and an integer. The stored value is whatever that helper returns, not the
    /// literal shown, so code that looks a feature up must read the field rather than repeat the
    /// literal. The fields have no readonly, so any code can reassign one at run time. The
    /// initializers run in textual order when the type is initialized. If the helper throws for any
    /// entry, the whole type fails with a TypeInitializationException, and every field becomes
    /// unusable, not just the one that failed.
    /// </summary>
    class C_Exports_Nom_Logiciel
    {
        /// <summary>
        /// Exports
        /// </summary>
        public static string ADX__CRM = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__CRM", -3);
        /// <summary>
        /// Exports
        /// </summary>
        public static string ADX__CRM2 = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__CRM2", -3);

        /// <summary>
        /// Exports
        /// </summary>
        public static string ADX__Amiante_Simple = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__Amiante_Simple", -3);
        /// <summary>
        /// Exports
        /// </summary>
        public static string ADX__Amiante_Complet = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__Amiante_Complet", -3);
        /// <summary>
        /// Exports
        /// </summary>
        public static string ADX__DPE_Conclusion = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__DPE_Conclusion", -3);
        /// <summary>
        /// Exports
        /// </summary>
        public static string ADX__DPE_CCTP = Torlavo.Sys.DecaliChiffreDansTexte( "DPE_CCTP", -3, "ADX");
        /// <summary>
        /// Exports
        /// </summary>
        public static string ADX__DPE_GAZ_ELEC = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__DPE_GAZ_ELEC", -3);

        /// <summary>
        /// Exports
        /// </summary>
        public static string ADX__Amiante_Fiche_Exposition = Torlavo.Sys.DecaliChiffreDansTexte( "Amiante_Fiche_Exposition", -3, "ADX");

        /// <summary>
        /// Exports
        /// </summary>
        public static string ADX__ClientSpe1 = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__ClientSpe1", -3);
        /// <summary>
        /// Exports
        /// </summary>
        public static string ADX__ClientSpe2_GAZELEC = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__ClientSpe2_GAZELEC", -3);
        /// <summary>
        /// Exports
        /// </summary>
        public static string ADX__ClientSpe3_Elberio = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__ClientSpe3_Elberio", -3);
        /// <summary>
        /// Exports
        /// </summary>
        public static string ADX__ClientSpe4_LesResidences = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__ClientSpe4_LesResidences", -3);
        /// <summary>
        /// Exports
        /// </summary>
        public static string ADX__ClientSpe5_BSH = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__ClientSpe5_BSH", -3);
        /// <summary>
        /// Exports
        /// </summary>
        public static string ADX__ClientSpe6_QUEVILLY = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__ClientSpe6_QUEVILLY", -3);
        /// <summary>
        /// Exports
        /// </summary>
        public static string ADX__ClientSpe7_Amiante = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__ClientSpe7_Amiante", -3);

        /// <summary>
        /// Exports
        /// </summary>
        public static string ADX__ClientPeltevik_ZIP = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__ClientPeltevik_ZIP", -3);


        /// <summary>
        /// Exports
        /// </summary>
        public static string ADX__Sytatia_Amiante = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__Sytatia_Amiante", -3);

        /// <summary>
        /// Exports
        /// </summary>
        public static string ADX__Fennevia_DPE = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__Fennevia_DPE", -3);

        /// <summary>
        /// Exports
        /// </summary>
        public static string ADX__Harmonie_Habitat = Torlavo.Sys.DecaliChiffreDansTexte( "Harmonie_Habitat", -3, "ADX");

        /// <summary>
        /// Exports
        /// </summary>
        public static string ADX__RENLARO = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__RENLARO", -3);

        /// <summary>
        /// Exports
        /// </summary>
        public static string ADX__Toit_Et_Joie = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__Toit_Et_Joie", -3);

        /// <summary>
        /// Exports
        /// </summary>
        public static string ADX__Fenraro = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__Fenraro", -3);

        /// <summary>
        /// Exports
        /// </summary>
        public static string ADX__Torvinor = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__Torvinor", -3);

        /// <summary>
        /// Exports
        /// </summary>
        public static string ADX__Geoamiante = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__Geoamiante", -3);
        /// <summary>
        /// Exports
        /// </summary>
        public static string ADX__La_Rochelle = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__La_Rochelle", -3);

        /// <summary>
        /// Exports
        /// </summary>
        public static string ADX__Grand_Est = Torlavo.Sys.DecaliChiffreDansTexte( "Grand_Est", -3, "ADX");

        /// <summary>
        /// Exports
        /// </summary>
        public static string ADX__Export_Intent = Torlavo.Sys.DecaliChiffreDansTexte( "Export_Intent", -3, "ADX");

        /// <summary>
        /// Exports
        /// </summary>
        public static string ADX__Teldevo = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__Teldevo", -3);

        /// <summary>
        /// Exports
        /// </summary>
        public static string ADX__FinistereHabitat = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__FinistereHabitat", -3);

        /// <summary>
        /// Exports
        /// </summary>
        public static string ADX__Empoussierement = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__Empoussierement", -3);

        /// <summary>
        /// Exports client
        /// </summary>
        public static string ADX__DPE_Complet = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__DPE_Complet", -3);

        /// <summary>
        /// Exports ADX
        /// </summary>
        public static string ADX__DPE_SDISIMP = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__DPE_SDISIMP", -3);

        /// <summary>
        /// Exports client
        /// </summary>
        public static string ADX__HAP_Gartatra = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__HAP_Gartatra", -3);

        /// <summary>
        /// Exports client
        /// </summary>
        public static string ADX__DPE_Lantanix = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__DPE_Lantanix", -3);

        /// <summary>
        /// Exports 
        /// </summary>
        public static string ADX__Momento = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__Momento", -3);
        /// <summary>
        /// Exports 
        /// </summary>
        public static string ADX__Belvinix = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__Belvinix", -3);
        /// <summary>
        /// Exports 
        /// </summary>
        public static string ADX__Soldatra = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__Soldatra", -3);
        /// <summary>
        /// Exports 
        /// </summary>
        public static string ADX__SOLRIFEN = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__SOLRIFEN", -3);

        /// <summary>
        /// Exports 
        /// </summary>
        public static string ADX__GED_TDF = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__GED_TDF", -3);

        /// <summary>
        /// Exports 
        /// </summary>
        public static string ADX__Plaine_Commune = Torlavo.Sys.DecaliChiffreDansTexte( "ADX__Plaine_Commune", -3);

        /// <summary>
        /// Export DPE IDPE 
        /// </summary>
        public static string IDPE__DPE = Torlavo.Sys.DecaliChiffreDansTexte( "IDPE__DPE", -1);

        /// <summary>
        /// Export DPE BHA
        /// </summary>
        public static string BHA__DPE = Torlavo.Sys.DecaliChiffreDansTexte( "BHA__DPE", -1);

        /// <summary>
        /// Export DPE
        /// </summary>
        public static string Tortetro__DPE = Torlavo.Sys.DecaliChiffreDansTexte( "Tortetro__DPE", -1);

        /// <summary>
        /// Export DPE
        /// </summary>
        public static string SYRANOR__DPE = Torlavo.Sys.DecaliChiffreDansTexte( "SYRANOR__DPE", -1);

        /// <summary>
        /// Export pour ACE_EXPERTISES
        /// </summary>
        public static string ACE_EXPERTISES__1_Amiante =Torlavo.Sys.DecaliChiffreDansTexte(  "ACE_EXPERTISES__1_Amiante", -2);
        /// <summary>
        /// Export pour ACE_EXPERTISES
        /// </summary>
        public static string ACE_EXPERTISES__2_Amiante_Plus =Torlavo.Sys.DecaliChiffreDansTexte(  "ACE_EXPERTISES__2_Amiante_Plus", -2);

        /// <summary>
        /// Export Amiante pour Obretix
        /// </summary>
        public static string OBRETIX__Export_Amiante = Torlavo.Sys.DecaliChiffreDansTexte( "OBRETIX__Export_Amiante", -2);

        /// <summary>
        /// Export pour SELNOTRA
        /// </summary>
        public static string SELNOTRA__1 = Torlavo.Sys.DecaliChiffreDansTexte( "SELNOTRA__1", -15);
        /// <summary>
        /// Export pour SELNOTRA encadrement
        /// </summary>
        public static string SELNOTRA__2 = Torlavo.Sys.DecaliChiffreDansTexte( "SELNOTRA__2", -15);

        /// <summary>
        /// Export pour SELRITOR
        /// </summary>
        public static string SELRITOR__Export = Torlavo.Sys.DecaliChiffreDansTexte( "SELRITOR__Export", -1);

        /// <summary>
        /// Export pour WELBELIO
        /// </summary>
        public static string WELBELIO__1 = Torlavo.Sys.DecaliChiffreDansTexte( "WELBELIO__1", -3);
        /// <summary>
        /// Export pour WELBELIO
        /// </summary>
        public static string WELBELIO__renommage = Torlavo.Sys.DecaliChiffreDansTexte( "WELBELIO__renommage", -1);

        /// <summary>
        /// Export pour CALLENIX
        /// </summary>
        public static string CALLENIX__Excel = Torlavo.Sys.DecaliChiffreDansTexte( "CALLENIX__Excel", -1);
        /// <summary>
        /// Export pour Telvetor
        /// </summary>
        public static string Telvetor__Excel = Torlavo.Sys.DecaliChiffreDansTexte( "Telvetor__Excel", -1);

        /// <summary>
        /// Export Amiante pour Hony
        /// </summary>
        public static string HONY__Export_Amiante = Torlavo.Sys.DecaliChiffreDansTexte( "HONY__Export_Amiante", -1);
        /// <summary>
        /// Export DPE pour Hony
        /// </summary>
        public static string HONY__Export_DPE = Torlavo.Sys.DecaliChiffreDansTexte( "HONY__Export_DPE", -1);
        /// <summary>
        /// Export Amiante pour Hony
        /// </summary>
        public static string HONY__Export_Annexe3AAmiante = Torlavo.Sys.DecaliChiffreDansTexte( "HONY__Export_Annexe3AAmiante", -1);

        /// <summary>
        /// Export pour Talnelin
        /// </summary>
        public static string TALNELIN__Export = Torlavo.Sys.DecaliChiffreDansTexte( "TALNELIN__Export", -2);


        /// <summary>
        /// Export pour VALLALIA
        /// </summary>
        public static string VallaLia__Export = Torlavo.Sys.DecaliChiffreDansTexte( "VallaLia__Export", -2);

        /// <summary>
        /// Export Amiante pour TallaRix
        /// </summary>
        public static string TallaRix__ZIP = Torlavo.Sys.DecaliChiffreDansTexte( "TallaRix__Amiante", -2) ;

        /// <summary>
        /// Export pour SYDERIO
        /// </summary>
        public static string SYDERIO__ZIP = Torlavo.Sys.DecaliChiffreDansTexte( "SYDERIO__ZIP", -2);


        /// <summary>
        /// The integer passed to the helper differs between groups in this file (-1, -2, -3, -5,
        /// -7, -9, -13, -15). The value stored depends on both the text and that integer. Changing
        /// either one changes the stored name, and code that matches on the old name will no longer
        /// find it.
        /// </summary>
        public static string FenvoTra__Export = Torlavo.Sys.DecaliChiffreDansTexte( "FenvoTra__Export", -2);

        /// <summary>
        /// Export pour BRIDABEX
        /// </summary>
        public static string BridaBex__Export = Torlavo.Sys.DecaliChiffreDansTexte( "BridaBex__Export", -2);

        /// <summary>
        /// This entry shares the "BridaBex__" prefix and the -2 argument with the line above. Only
        /// the suffix tells the two stored names apart, so keep the suffixes distinct.
        /// </summary>
        public static string BridaBex__Export_Amiante = Torlavo.Sys.DecaliChiffreDansTexte( "BridaBex__Export_Amiante", -2);
        /// <summary>
        /// Export DPE TUV SUD 
        /// pour OPAC 73
        /// </summary>
        public static string TELDELIO__Export_DPE1OPAC73 = Torlavo.Sys.DecaliChiffreDansTexte( "TELDELIO__Export_DPE1OPAC73_LOGEMENTPARBATIMENT", -2);
        /// <summary>
        /// The field name and the text passed to the helper do not match here. The stored value
        /// comes from the longer text, so renaming the field leaves the stored name alone, and
        /// editing the text changes it.
        /// </summary>
        public static string TELDELIO__Export_DPE2IRA = Torlavo.Sys.DecaliChiffreDansTexte( "TELDELIO__Export_DPE2_LOGEMENTAU_LOT", -2);

        /// <summary>
        /// Export DPE CALMEVAN  Export Excel 
        /// </summary>
        public static string CALMEVAN__DPE = Torlavo.Sys.DecaliChiffreDansTexte( "CALMEVAN__DPE", -2);

        

        


        /// <summary>
        /// Export DPE BraveNor Export Excel
        /// </summary>
        public static string BraveNor__DPE = Torlavo.Sys.DecaliChiffreDansTexte( "BraveNor__DPE", -2);
        /// <summary>
        /// Export DPE BTP Export Excel
        /// </summary>
        public static string BTP__DPE = Torlavo.Sys.DecaliChiffreDansTexte( "BTP__DPE", -2);
        /// <summary>
        /// This BTP block uses the same -2 argument as BTP__DPE above. Adding an entry with a
        /// different argument would make it differ from its neighbours in how its name is derived.
        /// </summary>
        public static string BTP__Amiante_NOVE = Torlavo.Sys.DecaliChiffreDansTexte( "BTP__Amiante_NOVE", -2);
        public static string BTP__Plomb_NOVE = Torlavo.Sys.DecaliChiffreDansTexte( "BTP__Plomb_NOVE", -2);
        public static string BTP__Amiante_Finistere = Torlavo.Sys.DecaliChiffreDansTexte( "BTP__Amiante_Finistere", -2);
        public static string BTP__ZIP_Harmonie = Torlavo.Sys.DecaliChiffreDansTexte( "BTP__ZIP_Harmonie", -2);
        /// <summary>
        /// BTP__SOLDATRA, PYRAMIDE__SOLDATRA and BELNOTIX__SOLDATRA pass different texts. Their
        /// stored values are therefore separate names even though the suffix is shared.
        /// </summary>
        public static string BTP__SOLDATRA = Torlavo.Sys.DecaliChiffreDansTexte( "BTP__SOLDATRA", -2);
        public static string BTP__Direction = Torlavo.Sys.DecaliChiffreDansTexte( "BTP__Direction", -2);
        public static string BTP__Reside_Etudes = Torlavo.Sys.DecaliChiffreDansTexte( "BTP__Reside_Etudes", -2);

        public static string PYRAMIDE__SOLDATRA = Torlavo.Sys.DecaliChiffreDansTexte( "PYRAMIDE__SOLDATRA", -2);

        /// <summary>
        /// These two entries pass -13 instead of -2. The ID4147__WELTANIA entry just below passes
        /// -2, so entries sharing a prefix do not always share the integer.
        /// </summary>
        public static string ID6571__DPE = Torlavo.Sys.DecaliChiffreDansTexte( "ID6571__DPE", -13);
        public static string ID4147__DPE = Torlavo.Sys.DecaliChiffreDansTexte( "ID4147__DPE", -13);
        /// <summary>
        /// This entry shares the "ID4147__" prefix with the line above but passes -2 rather than
        /// -13.
        /// </summary>
        public static string ID4147__WELTANIA = Torlavo.Sys.DecaliChiffreDansTexte( "ID4147__WELTANIA", -2);

        public static string MelvaRix__Apporteur = Torlavo.Sys.DecaliChiffreDansTexte( "MelvaRix__Apporteur", -2);
        public static string BUREAU__ETUDE_LEI_EXPOSITION = Torlavo.Sys.DecaliChiffreDansTexte( "BUREAU__ETUDE_LEI_EXPOSITION", -2);

        public static string BUREAU__ETUDE_LEI_CSV_GLH = Torlavo.Sys.DecaliChiffreDansTexte( "BUREAU__ETUDE_LEI_CSV_GLH", -2);
        public static string BELNOTIX__01 = Torlavo.Sys.DecaliChiffreDansTexte( "BELNOTIX__01", -2);
        public static string BELNOTIX__02 = Torlavo.Sys.DecaliChiffreDansTexte( "BELNOTIX__02", -2);
        public static string BELNOTIX__03 = Torlavo.Sys.DecaliChiffreDansTexte( "BELNOTIX__03", -2);
        /// <summary>
        /// This entry sits among the BELNOTIX entries but has its own prefix and passes -5. Its
        /// position in the list does not tie it to that group.
        /// </summary>
        public static string Antilope__Export = Torlavo.Sys.DecaliChiffreDansTexte( "Antilope__Export", -5);
        public static string BELNOTIX__04 = Torlavo.Sys.DecaliChiffreDansTexte( "BELNOTIX__04", -2);
        public static string BELNOTIX__05 = Torlavo.Sys.DecaliChiffreDansTexte( "BELNOTIX__05", -2);
        public static string BELNOTIX__06 = Torlavo.Sys.DecaliChiffreDansTexte( "BELNOTIX__06", -2);
        public static string BELNOTIX__07 = Torlavo.Sys.DecaliChiffreDansTexte( "BELNOTIX__07", -2);
        public static string BELNOTIX__08 = Torlavo.Sys.DecaliChiffreDansTexte( "BELNOTIX__08", -2);
        public static string BELNOTIX__09 = Torlavo.Sys.DecaliChiffreDansTexte( "BELNOTIX__09", -2);
        public static string BELNOTIX__Polygone_DPE = Torlavo.Sys.DecaliChiffreDansTexte( "BELNOTIX__Polygone_DPE", -2);
        public static string BELNOTIX__10 = Torlavo.Sys.DecaliChiffreDansTexte( "BELNOTIX__10", -2);

        public static string BELNOTIX__11 = Torlavo.Sys.DecaliChiffreDansTexte( "BELNOTIX__11", -2);

        public static string BELNOTIX__12 = Torlavo.Sys.DecaliChiffreDansTexte( "BELNOTIX__12", -2);
        public static string BELNOTIX__13_NoveAmiante = Torlavo.Sys.DecaliChiffreDansTexte( "BELNOTIX__13_NoveAmiante", -2);
        public static string BELNOTIX__14_NovePlomb = Torlavo.Sys.DecaliChiffreDansTexte( "BELNOTIX__14_NovePlomb", -2);
        public static string BELNOTIX__DPE_EXCEL = Torlavo.Sys.DecaliChiffreDansTexte( "BELNOTIX__DPE_EXCEL", -2);
        public static string BELNOTIX__IDF_HABITAT = Torlavo.Sys.DecaliChiffreDansTexte( "BELNOTIX__IDF_HABITAT", -2);
        public static string BELNOTIX__SOLDATRA = Torlavo.Sys.DecaliChiffreDansTexte( "BELNOTIX__SOLDATRA", -2);


        public static string ENERGIE_AUDIT__AUDIT_REGION = Torlavo.Sys.DecaliChiffreDansTexte( "ENERGIE_AUDIT__AUDIT_REGION", -2);



        public static string CALNORIO__Export = Torlavo.Sys.DecaliChiffreDansTexte( "CALNORIO__Export", -2);

        /// <summary>
        /// Export IXVOVIK
        /// </summary>
        public static string Ixvovik__Export_Amiante = Torlavo.Sys.DecaliChiffreDansTexte( "Ixvovik__Export_Amiante", -2);
        /// <summary>
        /// Export IXVOVIK
        /// </summary>
        public static string Ixvovik__Export_DPE = Torlavo.Sys.DecaliChiffreDansTexte( "Ixvovik__Export_DPE", -2);

        public static string Wellanex__Amiante = Torlavo.Sys.DecaliChiffreDansTexte( "Wellanex__Amiante", -2);
        /// <summary>
        /// This text ends with a '.' and passes -15, unlike the other two Wellanex entries, which
        /// pass -2. The stored value follows these exact arguments.
        /// </summary>
        public static string Wellanex__IDFHabitat = Torlavo.Sys.DecaliChiffreDansTexte( "Wellanex__IDFHabitat.", -15);
        public static string Wellanex__Export_ODM = Torlavo.Sys.DecaliChiffreDansTexte( "Wellanex__Export_ODM", -2);

        /// <summary>
        /// All three DorteRen entries pass -5. Keep new DorteRen entries on the same argument if
        /// they are meant to be derived the same way as these.
        /// </summary>
        public static string DorteRen__APrvlt = Torlavo.Sys.DecaliChiffreDansTexte( "DorteRen__APrvlt", -5);
        public static string DorteRen__Arras = Torlavo.Sys.DecaliChiffreDansTexte( "DorteRen__Arras", -5);
        public static string DorteRen__BDC_DPE = Torlavo.Sys.DecaliChiffreDansTexte( "DorteRen__BDC_DPE", -5);

        public static string IxreRo__Export = Torlavo.Sys.DecaliChiffreDansTexte( "IxreRo__Export", -2);
        public static string MelvaRen__Export = Torlavo.Sys.DecaliChiffreDansTexte( "MelvaRen__Export", -2);

        public static string Evnoto__Brariza_Amiante = Torlavo.Sys.DecaliChiffreDansTexte( "Evnoto__Brariza_Amiante", -2);

        public static string Evnoto__Brariza_PDF = Torlavo.Sys.DecaliChiffreDansTexte( "Evnoto__Brariza_PDF", -2);

        /// <summary>
        /// Evnoto__Habitat13, Evnoto__Habitat77 and Evnoto__SyntheseDPE pass -3, while the
        /// Evnoto entries around them pass -2. Check the integer on each line before copying one.
        /// </summary>
        public static string Evnoto__Habitat13 = Torlavo.Sys.DecaliChiffreDansTexte( "Evnoto__Habitat13", -3);
        public static string Evnoto__Habitat77 = Torlavo.Sys.DecaliChiffreDansTexte( "Evnoto__Habitat77", -3);
        public static string Evnoto__SyntheseDPE = Torlavo.Sys.DecaliChiffreDansTexte( "Evnoto__SyntheseDPE", -3);
        public static string Evnoto__Alpes_Isere_Habitat = Torlavo.Sys.DecaliChiffreDansTexte( "Evnoto__Alpes_Isere_Habitat", -2);

        public static string Evnoto__AIHtdiag = Torlavo.Sys.DecaliChiffreDansTexte( "Evnoto__AIHtdiag", -2);

        public static string SLTP__Amiante_HAP = Torlavo.Sys.DecaliChiffreDansTexte( "SLTP__Amiante_HAP", -2);

        /// <summary>
        /// Export DPE Zentario pour Sarthe Habitat
        /// </summary>
        public static string ZENTARIO__DPE_Sarthe_Habitat = Torlavo.Sys.DecaliChiffreDansTexte( "ZENTARIO__DPE_Sarthe_Habitat", -2);
        public static string ZENTARIO__CDC_HABITAT = Torlavo.Sys.DecaliChiffreDansTexte( "ZENTARIO__CDC_HABITAT", -2);
        public static string ZENTARIO__DPE_CLIENT = Torlavo.Sys.DecaliChiffreDansTexte( "ZENTARIO__DPE_CLIENT", -2);
        public static string ZENTARIO__Amiante_CLIENT = Torlavo.Sys.DecaliChiffreDansTexte( "ZENTARIO__Amiante_CLIENT", -2);
        public static string Ixratro__Export_Anomalies = Torlavo.Sys.DecaliChiffreDansTexte( "Ixratro__Export_Anomalies", -2);

        /// <summary>
        /// This entry passes -15, as SELNOTRA__1 and SELNOTRA__2 do.
        /// </summary>
        public static string MairieStHerblain__Export_Fiche_Travaux = Torlavo.Sys.DecaliChiffreDansTexte( "MairieStHerblain__Export_Fiche_Travaux", -15);


        public static string Brinoria__DPECSV = Torlavo.Sys.DecaliChiffreDansTexte( "Brinoria__DPECSV", -2);
        public static string Brinoria__Amiante = Torlavo.Sys.DecaliChiffreDansTexte( "Brinoria__Amiante", -2);
        public static string Brinoria__Plomb = Torlavo.Sys.DecaliChiffreDansTexte( "Brinoria__Plomb", -2);
        public static string Brinoria__DPESynthese = Torlavo.Sys.DecaliChiffreDansTexte( "Brinoria__DPESynthese", -2);

        public static string Export_INKA_EXPERTISES__HERAULT_LOGEMENT = Torlavo.Sys.DecaliChiffreDansTexte( "Export_INKA_EXPERTISES__HERAULT_LOGEMENT", -2);


        /// <summary>
        /// Exports XML pour patrimoine
        /// </summary>
        public static string Patrimoine__SFG_SOPRA = Torlavo.Sys.DecaliChiffreDansTexte( "Patrimoine__SFG_SOPRA", -9);
        /// <summary>
        /// Exports XML pour patrimoine
        /// </summary>
        public static string Patrimoine__Standard = Torlavo.Sys.DecaliChiffreDansTexte( "Patrimoine__Standard", -9);

        /// <summary>
        /// Exports XML pour patrimoine
        /// </summary>
        public static string Patrimoine__Fentalia = Torlavo.Sys.DecaliChiffreDansTexte( "Patrimoine__Fentalia", -9);

        /// <summary>
        /// Exports XML pour patrimoine
        /// </summary>
        public static string Patrimoine__MC = Torlavo.Sys.DecaliChiffreDansTexte( "Patrimoine__MC", -9);
        /// <summary>
        /// Exports XML pour patrimoine
        /// </summary>
        public static string Patrimoine__Evnoto_TDiag = Torlavo.Sys.DecaliChiffreDansTexte( "Patrimoine__Evnoto_TDiag", -9);
        /// <summary>
        /// Exports XML pour patrimoine
        /// </summary>
        public static string Patrimoine__Evnoto_Divers_old = Torlavo.Sys.DecaliChiffreDansTexte( "Patrimoine__Evnoto_Divers_old", -9);
        /// <summary>
        /// Every Patrimoine__ entry passes -9. The "_old" and "_new" entries are separate fields
        /// with separate texts, so both names exist side by side.
        /// </summary>
        public static string Patrimoine__Evnoto_Divers_new = Torlavo.Sys.DecaliChiffreDansTexte( "Patrimoine__Evnoto_Divers_new", -9);
        public static string Patrimoine__Belnotix_DPE = Torlavo.Sys.DecaliChiffreDansTexte( "Patrimoine__Belnotix_DPE", -9);
        public static string Patrimoine__Belnotix_GAZ = Torlavo.Sys.DecaliChiffreDansTexte( "Patrimoine__Belnotix_GAZ", -9);
        public static string Patrimoine__Chevalier_AmPB = Torlavo.Sys.DecaliChiffreDansTexte( "Patrimoine__Chevalier_AmPB", -9);
        public static string Patrimoine__PELMENO = Torlavo.Sys.DecaliChiffreDansTexte( "Patrimoine__PELMENO", -9);
        public static string Patrimoine__CDIM_TDiag_Amiante = Torlavo.Sys.DecaliChiffreDansTexte( "Patrimoine__CDIM_TDiag_Amiante", -9);
        public static string Patrimoine__TeldeLio_DPE = Torlavo.Sys.DecaliChiffreDansTexte( "Patrimoine__TeldeLio_DPE", -9);
        /// <summary>
        /// Exports Excel pour patrimoine
        /// </summary>
        public static string OPAC73__Export = Torlavo.Sys.DecaliChiffreDansTexte( "OPAC73__Export", -7);


        /// <summary>
        /// NMH__Export_Excel and LNH__Export_Excel pass -3, unlike OPAC73__Export just above, which
        /// passes -7.
        /// </summary>
        public static string NMH__Export_Excel = Torlavo.Sys.DecaliChiffreDansTexte( "NMH__Export_Excel", -3);

        public static string LNH__Export_Excel = Torlavo.Sys.DecaliChiffreDansTexte( "LNH__Export_Excel", -3);


        /// <summary>
        /// Exports XML pour ICF
        /// </summary>
        public static string ICF__Export = Torlavo.Sys.DecaliChiffreDansTexte( "ICF__Export", -9);

        /// <summary>
        /// HABITAT__1 and HABITAT__DPE pass -3.
        /// </summary>
        public static string HABITAT__1 = Torlavo.Sys.DecaliChiffreDansTexte( "HABITAT__1", -3);

        public static string HABITAT__DPE = Torlavo.Sys.DecaliChiffreDansTexte( "HABITAT__DPE", -3);

        /// <summary>
        /// The two OPH__Meuse entries pass -1, while the other OPH__ entries pass -3.
        /// </summary>
        public static string OPH__Meuse_text = Torlavo.Sys.DecaliChiffreDansTexte( "OPH__Meuse_text", -1);
        public static string OPH__Meuse_Xls = Torlavo.Sys.DecaliChiffreDansTexte( "OPH__Meuse_Xls", -1);

        public static string OPH__OISE_HABITAT = Torlavo.Sys.DecaliChiffreDansTexte( "OPH__OISE_HABITAT", -3);
        public static string OPH__FENRERIA1 = Torlavo.Sys.DecaliChiffreDansTexte( "OPH__FENRERIA1", -3);
        public static string OPH__FENRERIA2 = Torlavo.Sys.DecaliChiffreDansTexte( "OPH__FENRERIA2", -3);

        public static string OPH__SIA = Torlavo.Sys.DecaliChiffreDansTexte( "OPH__SIA", -3);
        public static string OPH__LMH = Torlavo.Sys.DecaliChiffreDansTexte( "OPH__LMH", -3);

        /// <summary>
        /// Stats Infiltro
        /// </summary>
        public static string Stat_Infiltro = Torlavo.Sys.DecaliChiffreDansTexte( "Stat_Infiltro", -7);

        /// <summary>
        /// Stats Empoussierement
        /// </summary>
        public static string Stat_Empoussierement = Torlavo.Sys.DecaliChiffreDansTexte( "Stat_Empoussierement", -3);
        /// <summary>
        /// This entry passes -3, the same as Stat_Empoussierement, whereas Stat_Infiltro passes -7.
        /// </summary>
        public static string Stat_Emp_DGS_SCOLA = Torlavo.Sys.DecaliChiffreDansTexte( "Stat_Emp_DGS_SCOLA", -3);

        /// <summary>
        /// Stats Radon
        /// </summary>
        public static string Stats_Radon = Torlavo.Sys.DecaliChiffreDansTexte( "Stats_Radon", -3);
        /// <summary>
        /// This entry passes -3, the same as Stats_Radon.
        /// </summary>
        public static string Stats_Meuble = Torlavo.Sys.DecaliChiffreDansTexte( "Stats_Meuble", -3);

        /// <summary>
        /// Notaire
        /// </summary>
        public static string Notaire_Ralbenex = Torlavo.Sys.DecaliChiffreDansTexte( "Notaire_Ralbenex", -3);
        /// <summary>
        /// Notaire_Cytenor_XSD and Notaire_Cytenor pass different texts, so they give two different
        /// stored names.
        /// </summary>
        public static string Notaire_Cytenor_XSD = Torlavo.Sys.DecaliChiffreDansTexte( "Notaire_Cytenor_XSD", -3);
        public static string Notaire_Cytenor = Torlavo.Sys.DecaliChiffreDansTexte( "Notaire_Cytenor", -3);

        /// <summary>
        /// Laboratoire
        /// </summary>
        public static string ZALVILIX = Torlavo.Sys.DecaliChiffreDansTexte( "ZALVILIX", -3);

        /// <summary>
        /// Ralbenex
        /// </summary>
        public static string FIDI_XML = Torlavo.Sys.DecaliChiffreDansTexte( "Fidi_XML", -3);


        /// <summary>
        /// Diag Info
        /// </summary>
        public static string MELNENOR_ZIP_Amiante = Torlavo.Sys.DecaliChiffreDansTexte( "MELNENOR_ZIP_Amiante", -3);
        /// <summary>
        /// The MELNENOR_ZIP_ entries all pass -3. Each suffix has to stay unique for the stored
        /// names to stay distinct.
        /// </summary>
        public static string MELNENOR_ZIP_AmianteAPTVX = Torlavo.Sys.DecaliChiffreDansTexte( "MELNENOR_ZIP_AmianteAPTVX", -3);

        public static string MELNENOR_ZIP_elec = Torlavo.Sys.DecaliChiffreDansTexte( "MELNENOR_ZIP_elec", -3);
        public static string MELNENOR_ZIP_gaz = Torlavo.Sys.DecaliChiffreDansTexte( "MELNENOR_ZIP_gaz", -3);
        public static string MELNENOR_ZIP_DPE = Torlavo.Sys.DecaliChiffreDansTexte( "MELNENOR_ZIP_DPE", -3);
        public static string MELNENOR_ZIP_Plomb = Torlavo.Sys.DecaliChiffreDansTexte( "MELNENOR_ZIP_Plomb", -3);
        public static string MELNENOR_ZIP_COMPLET = Torlavo.Sys.DecaliChiffreDansTexte( "MELNENOR_ZIP_COMPLET", -3);

        /// <summary>
        /// This entry passes -3.
        /// </summary>
        public static string DRALADEX_ZIP = Torlavo.Sys.DecaliChiffreDansTexte( "DRALADEX_ZIP", -3);

        /// <summary>
        /// Grenoble Habitat
        /// </summary>
        public static string Export_Grenoble_Habitat = Torlavo.Sys.DecaliChiffreDansTexte( "Export_Grenoble_Habitat", -3);

        /// <summary>
        /// Brinoria_ZIP uses a single underscore, unlike the Brinoria__ entries above. It is passed
        /// as a different text and so gives a separate stored name.
        /// </summary>
        public static string Brinoria_ZIP = Torlavo.Sys.DecaliChiffreDansTexte( "Brinoria_ZIP", -3);

        /// <summary>
        /// OPH ALTELIO  XML
        /// </summary>
        public static string OPH__Altelio_XML_AmPbElecGaz_Dematerialise = Torlavo.Sys.DecaliChiffreDansTexte( "OPH__Altelio_XML_AmPbElecGaz_Dematerialise", -3);

        /// <summary>
        /// OPH ALTELIO  XML
        /// </summary>
        public static string OPH__Altelio_XML_AmPbElecGaz_SimpleZIP = Torlavo.Sys.DecaliChiffreDansTexte( "OPH__Altelio_XML_AmPbElecGaz_SimpleZIP", -3);

        /// <summary>
        /// The CSV entries mirror the XML entries above, with "_Dematerialise" and "_SimpleZIP"
        /// suffixes. All four pass -3.
        /// </summary>
        public static string OPH__Altelio_CSV_Dpe_Dematerialise = Torlavo.Sys.DecaliChiffreDansTexte( "OPH__Altelio_CSV_Dpe_Dematerialise", -3);

        /// <summary>
        /// This entry pairs with the _Dematerialise entry above and differs from it only by its
        /// suffix.
        /// </summary>
        public static string OPH__Altelio_CSV_Dpe_SimpleZIP = Torlavo.Sys.DecaliChiffreDansTexte( "OPH__Altelio_CSV_Dpe_SimpleZIP", -3);

        /// <summary>
        /// Registre
        /// </summary>
        public static string Registre_Stats_IKm = Torlavo.Sys.DecaliChiffreDansTexte( "Registre_Stats_IKm", -3);
        /// <summary>
        /// All the Registre_Stats_ entries pass -3.
        /// </summary>
        public static string Registre_Stats_PlombASN = Torlavo.Sys.DecaliChiffreDansTexte( "Registre_Stats_PlombASN", -3);

        /// <summary>
        /// Registre
        /// </summary>
        public static string Registre_Stats_Amiante = Torlavo.Sys.DecaliChiffreDansTexte( "Registre_Stats_Amiante", -3);
        /// <summary>
        /// This entry passes -3, like the other Registre_Stats_ entries.
        /// </summary>
        public static string Registre_Stats_Certif = Torlavo.Sys.DecaliChiffreDansTexte( "Registre_Stats_Certif", -3);
        public static string Registre_Stats_SI_Amiante_DeclarationA = Torlavo.Sys.DecaliChiffreDansTexte( "Registre_Stats_SI_Amiante_DeclarationA", -3);
        /// <summary>
        /// This entry and the DeclarationA entry above differ only after
        /// "Registre_Stats_SI_Amiante_". That trailing part is all that keeps their stored names
        /// apart.
        /// </summary>
        public static string Registre_Stats_SI_Amiante_MLAD = Torlavo.Sys.DecaliChiffreDansTexte( "Registre_Stats_SI_Amiante_MLAD", -3);
    }
}
