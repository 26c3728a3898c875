/*
 * Holds one public static string per named export, shared by the whole process and read or written
 * through the type name. No initializers, constructors or methods are declared, so every field
 * starts as null and only changes when other code assigns it. Blank lines group related names, but
 * the grouping has no effect on behaviour.
 */
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// The class is not marked static, so it can be instantiated, but an instance holds no state of
    /// its own because every member is static.
    /// </summary>
    public class C_Exports_specifiques
    {
        /// <summary>
        /// None of these fields has an initializer, so each reads as null until assigned, and
        /// callers must allow for that. For example,
        /// string.IsNullOrEmpty(Export_ADX_Amiante_Simple) is true before any assignment.
        /// </summary>
        public static string Export_ADX_Amiante_Simple;
        public static string Export_ADX_Amiante_Complet;
        public static string Export_ADX_DPE_Conclusion;
        public static string Export_ADX_DPE_CCTP;
        public static string Export_ADX_GAZ_ELEC;
        public static string Export_ADX_Amiante_Fiche_Exposition;

        /// <summary>
        /// The numbers inside these names are part of the identifiers only. Nothing here orders,
        /// indexes or looks up the fields by that number.
        /// </summary>
        public static string Export_ADX_ClientSpe1;
        public static string Export_ADX_ClientSpe2_GAZELEC;
        public static string Export_ADX_ClientSpe3_Yxime;
        public static string Export_ADX_ClientSpe4_LesResidences;
        public static string Export_ADX_ClientSpe5_BSH;
        public static string Export_ADX_ClientSpe6_QUEVILLY;
        public static string Export_ADX_ClientSpe7_Amiante;
        /// <summary>
        /// A name containing ZIP still declares a plain string. Nothing in this class checks or
        /// enforces any format for the value it holds.
        /// </summary>
        public static string Export_ADX_ClientVillogis_ZIP;

        public static string Export_ADX_Orvitis_Amiante;
        public static string Export_ADX_Alceane_DPE;
        public static string Export_ADX_Harmonie_Habitat;
        public static string Export_ADX_SEMMARIS;
        public static string Export_ADX_Toit_Et_Joie;
        public static string Export_ADX_Clesence;
        public static string Export_ADX_Sequens;
        public static string Export_ADX_Geoamiante;
        public static string Export_ADX_La_Rochelle;
        public static string Export_ADX_Grand_Est;
        public static string Export_ADX_Intent;
        public static string Export_ADX_Domanys;
        public static string Export_ADX_FinistereHabitat;
        public static string Export_ADX_Empoussierement;

        /// <summary>
        /// A field alone in its block follows the same rules as the rest: it is static, null by
        /// default, and can be freely reassigned.
        /// </summary>
        public static string Export_DPE_Complet;

        public static string Export_DPE_SDISIMP;
        public static string Export_HAP_Diamatys;
        public static string Export_DPE_Clairsienne;
        public static string Export_Momento;
        public static string Export_Domial;
        public static string Export_Pandopia;
        public static string Export_TEGIA;

        public static string Export_GED_TDF;
        public static string Export_Plaine_Commune;
        public static string Export_IDPE_DPE;
        public static string Export_BHA_DPE;
        public static string Export_Energie_Audit_AUDIT_REGION;
        public static string Export_Legimetrie_DPE;

        public static string Export_COEFDIAG_DPE;

        public static string Export_ACE_EXPERTISES_1_Amiante;
        public static string Export_ACE_EXPERTISES_2_Amiante_Plus;

        /// <summary>
        /// The two DIAPRIM fields are separate storage, so assigning one leaves the other
        /// unchanged.
        /// </summary>
        public static string Export_DIAPRIM;
        public static string Export_ZIP_DIAPRIM;

        public static string Export_ANAPLOMB_Export_Amiante;
        public static string Export_HONY_Amiante;
        public static string Export_HONY_DPE;
        public static string Export_HONY_Annexe3A_Amiante;

        public static string Export_ARCALIA;

        public static string Export_Expertimmo;
        public static string Export_IN_AURIS;
        public static string Export_ZIP_AADENA;
        public static string Export_AADENA;

        public static string Export_PRODIAG;

        public static string Export_Ab_expertises;

        public static string Export_ZIP_DEvidence;

        public static string Export_ZIP_CITAE;

        public static string Export_ZIP_OM_Patrice;

        public static string Export_CETEBAT_ODM;

        public static string Export_Ingediag_Amiante;
        public static string Export_Ingediag_DPE;

        public static string Export_Edifiance_Amiante;
        public static string Export_ZIP_Edifiance_IDFHabitat;
        public static string Export_Edifiance_ODM;
        public static string Export_GLOBAL_EXPERTISE_APrvlt;
        public static string Export_GLOBAL_EXPERTISE_Arras;
        public static string Export_GLOBAL_EXPERTISE_BDC_DPE;
        public static string Export_ZIP_France_Dignostics;

        /// <summary>
        /// The Evnoto fields share a prefix but not a value. Each is read and written
        /// independently.
        /// </summary>
        public static string Export_Evnoto_Logirem_Amiante;
        public static string Export_Evnoto_Logirem_PDF;
        public static string Export_Evnoto_Habitat13;
        public static string Export_Evnoto_Habitat77;
        public static string Export_Evnoto_SyntheseDPE;
        public static string Export_Evnoto_Alpes_Isere_Habitat;
        public static string Export_Evnoto_AIHtdiag;
        public static string Export_SLTP_Amiante_HAP;

        public static string Export_BATISEXPERT_DPE_Sarthe_Habitat;
        public static string Export_BATISEXPERT_CDC_HABITAT;
        public static string Export_BATISEXPERT_DPE_Client;
        public static string Export_BATISEXPERT_AMIANTE_Client;

        public static string Export_Novodiag_Excel_Liste_Anomalies;

        public static string Export_MairieStHerblain_Fiche_Travaux;

        public static string Export_DPPExpertHome;
        public static string Export_DPPExpertHome_Amiante;

        /// <summary>
        /// Field names mix letter case freely, and C# identifiers are case-sensitive, so code that
        /// refers to a field must match its exact spelling.
        /// </summary>
        public static string Export_TUVSUD_DPE1OPAC73;
        public static string Export_TUVSUD_DPE2IRA;
        public static string Export_ZIP_CASBA;
        public static string Export_DPE_BureauVeritas;

        public static string Export_DPE_BTP;
        public static string Export_Amiante_NOVE_BTP;
        public static string Export_Plomb_NOVE_BTP;
        public static string Export_Amiante_Finistere_BTP;
        public static string Export_ZIP_BTP_Harmonie;
        public static string Export_BTP_PANDOPIA;
        public static string Export_BTP_Direction;
        public static string Export_BTP_Reside_Etudes;

        public static string Export_PYRAMIDE_PANDOPIA;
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
        public static string Export_Belnotix_PANDOPIA;
        public static string Export_Belnotix_ENERGIE_AUDIT_AUDIT_REGION;

        public static string Export_Inka_Expertises_HERAULT_LOGEMENT;

        /// <summary>
        /// Patrimoine entries form their own family of exports. The Old and New Evnoto Divers
        /// fields are two independent identifiers, and nothing here links or replaces one with the
        /// other.
        /// </summary>
        public static string Export_Patrimoine_SFG_SOPRA;
        /// <summary>
        /// The summary comment above attaches, as XML documentation, only to the field directly
        /// after it. This field and the rest of the Patrimoine group carry no documentation of
        /// their own.
        /// </summary>
        public static string Export_Patrimoine_MC;
        public static string Export_Patrimoine_Standard;
        public static string Export_Patrimoine_Fentalia;
        public static string Export_Patrimoine_Evnoto_TDiag;
        public static string Export_Patrimoine_Evnoto_Divers_Old;
        public static string Export_Patrimoine_Evnoto_Divers_New;
        public static string Export_Patrimoine_PAGOMA;
        public static string Export_Patrimoine_Belnotix_DPE;
        public static string Export_Patrimoine_Belnotix_GAZ;
        public static string Export_Patrimoine_Chevalier;
        public static string Export_Patrimoine_CDIM_TDiag_Amiante;
        public static string Export_Patrimoine_TuvSud_DPE;

        /// <summary>
        /// These fields are ordinary static strings like those above. Their position in the file
        /// has no effect on when or how they are set.
        /// </summary>
        public static string Export_OPAC_73;
        public static string Export_Excel_NMH;
        public static string Export_Excel_LNH;
        public static string Export_ICF;
        public static string Export_HABITAT;
        public static string Export_HABITAT_DPE;
        public static string Export_OPH_Meuse_Texte;
        public static string Export_OPH_Meuse_Excel;
        public static string Export_OPH_OISE_HABITAT;
        public static string Export_ZIP_OPH_LOGEAL;
        public static string Export_OPH_LOGEAL;
        public static string Export_ZIP_SIA;
        public static string Export_ZIP_LMH;

        /// <summary>
        /// This field and the XML_ and ZIP_ fields below drop the Export_ prefix, yet they are
        /// declared exactly like the others. The prefix is only a naming difference.
        /// </summary>
        public static string Excel_LABOCEA;

        public static string XML_FIDI;

        public static string ZIP_DIAGINFO_Amiante;
        public static string ZIP_DIAGINFO_AmianteAPTVX;
        public static string ZIP_DIAGINFO_elec;
        public static string ZIP_DIAGINFO_gaz;
        public static string ZIP_DIAGINFO_Plomb;
        public static string ZIP_DIAGINFO_DPE;
        /// <summary>
        /// The COMPLET field is a separate string from the six per-type fields above it. Setting it
        /// does not fill or combine the others.
        /// </summary>
        public static string ZIP_DIAGINFO_COMPLET;

        public static string ZIP_SOGELINK;

        public static string Export_Grenoble_Habitat;

        /// <summary>
        /// The five Cepari fields are independent values. A null in one says nothing about the
        /// others.
        /// </summary>
        public static string Export_ZIP_Cepari;
        public static string Export_DPECSV_Cepari;
        public static string Export_Amiante_Cepari;
        public static string Export_Plomb_Cepari;
        public static string Export_DPESynthese_Cepari;


        /// <summary>
        /// These four Cassiopae fields differ only in their suffixes. Each is its own static slot,
        /// so all four can hold different values at once.
        /// </summary>
        public static string Export_ZIP_Cassiopae_CSV_DPE_Dematerialise;
        public static string Export_ZIP_Cassiopae_CSV_DPE_SimpleZip;
        public static string Export_ZIP_Cassiopae_XML_AmPbGazElec_Dematerialise;
        public static string Export_ZIP_Cassiopae_XML_AmPbGazElec_SimpleZip;

        /// <summary>
        /// Because strings are immutable, assigning a new value to one of these fields replaces the
        /// reference. No earlier string is changed in place.
        /// </summary>
        public static string Excel_Registre_Infiltro;
        public static string Excel_Registre_Empoussierement;
        public static string Excel_Registre_Emp_DGS_SCOLA;
        public static string Excel_Registre_Radon;
        public static string Excel_Registre_Meuble;

        /// <summary>
        /// Writes to any of these fields become visible to all later reads in the process, since
        /// one static copy exists per field.
        /// </summary>
        public static string XML_Notaire_Ralbenex;
        public static string XML_Notaire_Cytenor;
        public static string Excel_Registre_Stats_IKm;
        public static string Excel_Registre_Stats_PlombASN;
        public static string Excel_Registre_Stats_Amiante;
        public static string Excel_Registre_Stats_Certif;
        public static string Excel_Registre_Stats_SI_Amiante_DeclarationA;
        /// <summary>
        /// This is the last field. Adding an export means declaring another public static string in
        /// the class, and renaming a field breaks every reference to it at compile time.
        /// </summary>
        public static string Excel_Registre_Stats_SI_Amiante_MLAD;
    }
}
