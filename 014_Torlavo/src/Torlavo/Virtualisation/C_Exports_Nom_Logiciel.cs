/*
 * Holds a flat set of process-wide string slots, each under its own name, with no logic of its
 * own. Every field is public static and has no initializer, so each starts as null and holds
 * whatever value code elsewhere assigns, and all readers share that one value for the life of the
 * application domain. No method, constructor or call order is defined here, so any need to assign
 * a field before it is read rests on the callers. The class has default internal accessibility, so
 * only code in the same assembly can reach the fields.
 */
namespace Torlavo.Virtualisation {
    /// <summary>
    /// The class has no static constructor and no instance members, so an instance of it carries
    /// nothing. All access goes through the type name, as in C_Exports_Nom_Logiciel.ADX__CRM.
    /// </summary>
    class C_Exports_Nom_Logiciel {
        /// <summary>
        /// The ADX__ fields form the largest group, and each is independent, so setting ADX__CRM
        /// leaves ADX__CRM2 and every other field untouched.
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
        /// <summary>
        /// Until assigned, a field such as this one is null. String concatenation treats that null
        /// as empty, but calling a member such as Length on it throws a NullReferenceException.
        /// </summary>
        public static string Legimetrie__DPE;

        public static string COEFDIAG__DPE;

        /// <summary>
        /// From here on the names keep the same shape of prefix, double underscore and suffix. The
        /// prefix carries no grouping in code, since nothing here enumerates or looks up fields by
        /// it.
        /// </summary>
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
        public static string PRODIAG__Export;
        public static string ABExpertises__Export;
        public static string DEvidence__ZIP;
        public static string CITAE__ZIP;

        public static string OMPatrice__Export;

        public static string DPPExpertHome__Export;
        public static string TUVSUD__Export_DPE1OPAC73;

        public static string TUVSUD__Export_DPE2IRA;
        public static string CASBA__DPE;
        public static string BureauVeritas__DPE;
        public static string BTP__DPE;
        public static string ID6571__DPE;

        /// <summary>
        /// The BELNOTIX__ fields run from 01 to 11, with Antilope__Export between 03 and 04 and
        /// Polygone_DPE between 09 and 10. Declaration order has no effect, as each field is
        /// reached only by its own name.
        /// </summary>
        public static string BELNOTIX__01;
        public static string BELNOTIX__02;
        public static string BELNOTIX__03;
        public static string Antilope__Export;

        public static string BELNOTIX__04;

        public static string BELNOTIX__05;

        public static string BELNOTIX__06;

        public static string BELNOTIX__07;

        public static string BELNOTIX__08;

        public static string BELNOTIX__09;

        public static string BELNOTIX__Polygone_DPE;

        public static string BELNOTIX__10;

        public static string BELNOTIX__11;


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

        /// <summary>
        /// The Patrimoine__ group includes both Evnoto_Divers_old and Evnoto_Divers_new. These are
        /// separate slots, so assigning one does not carry over to the other.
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

        public static string NMH__Export;

        public static string LNH__Export;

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
        /// The Stat_ and Stats_ prefixes differ by one letter and name distinct fields, so code
        /// must use each spelling exactly as declared.
        /// </summary>
        public static string Stat_Infiltro;

        public static string Stat_Empoussierement;

        public static string Stat_Emp_DGS_SCOLA;

        public static string Stats_Radon;
        public static string Stats_Meuble;
        public static string Notaire_Ralbenex;
        /// <summary>
        /// Notaire_Cytenor_XSD and Notaire_Cytenor on the next line are distinct fields and can hold
        /// different names. Use the one that matches the export being offered.
        /// </summary>
        public static string Notaire_Cytenor_XSD;
        public static string Notaire_Cytenor;
        public static string LABOCEA;
        public static string FIDI_XML;
        /// <summary>
        /// The seven DIAGINFO_ZIP_ fields are independent. DIAGINFO_ZIP_COMPLET is not built from
        /// the other six and holds only what is assigned to it.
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
        /// These four fields cross the XML or CSV part of the name with the Dematerialise or
        /// SimpleZIP suffix, giving 2 × 2 = 4 slots, each set on its own.
        /// </summary>
        public static string OPH__Cassiopae_XML_AmPbElecGaz_Dematerialise;
        public static string OPH__Cassiopae_XML_AmPbElecGaz_SimpleZIP;
        public static string OPH__Cassiopae_CSV_Dpe_Dematerialise;
        public static string OPH__Cassiopae_CSV_Dpe_SimpleZIP;

        /// <summary>
        /// Like every field above, the Registre_Stats_ fields can be written from anywhere in the
        /// assembly at any time, with no locking. A value read later may therefore differ from one
        /// read earlier.
        /// </summary>
        public static string Registre_Stats_IKm;
        public static string Registre_Stats_PlombASN;
        public static string Registre_Stats_Amiante;
        public static string Registre_Stats_Certif;
        public static string Registre_Stats_SI_Amiante_DeclarationA;
        public static string Registre_Stats_SI_Amiante_MLAD;
    }
}
