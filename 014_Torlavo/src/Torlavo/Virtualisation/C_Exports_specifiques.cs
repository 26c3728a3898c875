/*
 * Builds a static table of strings that name customer-specific export formats. Each field is
 * filled by one call to C_RemotingTorlavoV2.Get_Langue_String with its own integer key, and
 * nothing in this class reads, formats or checks the result. The class declares no methods, so
 * callers use it only by reading fields by name. A caller sees whatever the lookup returned during
 * type initialization, unless other code has since assigned the field, which the public
 * non-readonly declarations allow. The class has no access modifier, so it is internal and visible
 * only inside its own assembly.
 */
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Holds one display label per customer-specific export format, read from the localized string
    /// table through C_RemotingTorlavoV2.Get_Langue_String. All fields are static initializers, so
    /// every lookup below runs once, in declaration order, the first time any member of the class
    /// is touched; if one lookup throws, the type fails to initialize and every later access to any
    /// field of this class fails as well.
    /// </summary>
    class C_Exports_specifiques
    {
        /// <summary>
        /// The integer keys rise strictly from this field to the last one in the class, so no two
        /// fields share a key. A new field needs a key of its own. A field's position here decides
        /// when its lookup runs relative to the others, not which string it gets.
        /// </summary>
        public static string Export_ADX_Amiante_Simple = C_RemotingTorlavoV2.Get_Langue_String(516336);
        public static string Export_ADX_Amiante_Complet = C_RemotingTorlavoV2.Get_Langue_String(516404);
        public static string Export_ADX_DPE_Conclusion = C_RemotingTorlavoV2.Get_Langue_String(516474);
        public static string Export_ADX_DPE_CCTP = C_RemotingTorlavoV2.Get_Langue_String(516544);
        public static string Export_ADX_GAZ_ELEC = C_RemotingTorlavoV2.Get_Langue_String(516600);
        public static string Export_ADX_Amiante_Fiche_Exposition = C_RemotingTorlavoV2.Get_Langue_String(516656);
        /// <summary>
        /// The ClientSpe fields carry the numbers 1 to 7 in their names and appear in that order.
        /// The number is part of the identifier only. Nothing in this class links one field to
        /// another or to that number, so renumbering or removing one cannot change the string held
        /// by the rest.
        /// </summary>
        public static string Export_ADX_ClientSpe1 = C_RemotingTorlavoV2.Get_Langue_String(516748);
        public static string Export_ADX_ClientSpe2_GAZELEC = C_RemotingTorlavoV2.Get_Langue_String(516850);
        public static string Export_ADX_ClientSpe3_Yxime = C_RemotingTorlavoV2.Get_Langue_String(516926);
        public static string Export_ADX_ClientSpe4_LesResidences = C_RemotingTorlavoV2.Get_Langue_String(516998);
        public static string Export_ADX_ClientSpe5_BSH = C_RemotingTorlavoV2.Get_Langue_String(517088);
        public static string Export_ADX_ClientSpe6_QUEVILLY = C_RemotingTorlavoV2.Get_Langue_String(517156);
        public static string Export_ADX_ClientSpe7_Amiante = C_RemotingTorlavoV2.Get_Langue_String(517234);
        /// <summary>
        /// Each field is a separate static string, so comparing one with text chosen elsewhere is a
        /// plain string comparison. If two keys ever returned the same text, such a comparison
        /// could not tell those two formats apart, and this class does nothing to detect that.
        /// </summary>
        public static string Export_ADX_ClientVillogis_ZIP = C_RemotingTorlavoV2.Get_Langue_String(517310);
        public static string Export_ADX_Orvitis_Amiante = C_RemotingTorlavoV2.Get_Langue_String(517380);
        public static string Export_ADX_Alceane_DPE = C_RemotingTorlavoV2.Get_Langue_String(517464);
        public static string Export_ADX_Harmonie_Habitat = C_RemotingTorlavoV2.Get_Langue_String(517540);
        public static string Export_ADX_SEMMARIS = C_RemotingTorlavoV2.Get_Langue_String(517626);
        public static string Export_ADX_Toit_Et_Joie = C_RemotingTorlavoV2.Get_Langue_String(517682);
        public static string Export_ADX_Clesence = C_RemotingTorlavoV2.Get_Langue_String(517746);
        public static string Export_ADX_Sequens = C_RemotingTorlavoV2.Get_Langue_String(517802);
        public static string Export_ADX_Geoamiante = C_RemotingTorlavoV2.Get_Langue_String(517856);
        public static string Export_ADX_La_Rochelle = C_RemotingTorlavoV2.Get_Langue_String(517916);
        public static string Export_ADX_Grand_Est = C_RemotingTorlavoV2.Get_Langue_String(517978);
        public static string Export_ADX_Intent = C_RemotingTorlavoV2.Get_Langue_String(518050);
        public static string Export_ADX_Domanys = C_RemotingTorlavoV2.Get_Langue_String(518102);
        public static string Export_ADX_FinistereHabitat = C_RemotingTorlavoV2.Get_Langue_String(518156);
        public static string Export_ADX_Empoussierement = C_RemotingTorlavoV2.Get_Langue_String(518230);
        /// <summary>
        /// From here the names no longer share the Export_ADX_ prefix. The prefix only groups
        /// identifiers for reading and has no effect on the lookup, which depends solely on the key
        /// passed.
        /// </summary>
        public static string Export_DPE_Complet = C_RemotingTorlavoV2.Get_Langue_String(518300);
        public static string Export_DPE_SDISIMP = C_RemotingTorlavoV2.Get_Langue_String(518362);
        public static string Export_HAP_Diamatys = C_RemotingTorlavoV2.Get_Langue_String(518424);
        public static string Export_Legimetrie_DPE = C_RemotingTorlavoV2.Get_Langue_String(518502);
        public static string Export_COEFDIAG_DPE = C_RemotingTorlavoV2.Get_Langue_String(518582);
        public static string Export_ACE_EXPERTISES_1_Amiante = C_RemotingTorlavoV2.Get_Langue_String(518650);
        public static string Export_ACE_EXPERTISES_2_Amiante_Plus = C_RemotingTorlavoV2.Get_Langue_String(518704);
        public static string Export_DIAPRIM = C_RemotingTorlavoV2.Get_Langue_String(518768);
        /// <summary>
        /// Several formats come as a pair of fields, one with ZIP in its name and one without, each
        /// with its own key. They are looked up separately, so the two strings can differ, and
        /// changing one key leaves its partner untouched.
        /// </summary>
        public static string Export_ZIP_DIAPRIM = C_RemotingTorlavoV2.Get_Langue_String(518814);
        public static string Export_ANAPLOMB_Export_Amiante = C_RemotingTorlavoV2.Get_Langue_String(518856);
        public static string Export_HONY_Amiante = C_RemotingTorlavoV2.Get_Langue_String(518920);
        public static string Export_HONY_DPE = C_RemotingTorlavoV2.Get_Langue_String(518988);
        public static string Export_ARCALIA = C_RemotingTorlavoV2.Get_Langue_String(519048);
        public static string Export_Expertimmo = C_RemotingTorlavoV2.Get_Langue_String(519106);
        public static string Export_IN_AURIS = C_RemotingTorlavoV2.Get_Langue_String(519170);
        public static string Export_ZIP_AADENA = C_RemotingTorlavoV2.Get_Langue_String(519218);
        /// <summary>
        /// Here the ZIP variant is declared before the plain one, the reverse of the pair above.
        /// The order matters only to the sequence of lookups during initialization, not to either
        /// value.
        /// </summary>
        public static string Export_AADENA = C_RemotingTorlavoV2.Get_Langue_String(519284);
        public static string Export_PRODIAG = C_RemotingTorlavoV2.Get_Langue_String(519340);
        public static string Export_Ab_expertises = C_RemotingTorlavoV2.Get_Langue_String(519398);
        public static string Export_ZIP_DEvidence = C_RemotingTorlavoV2.Get_Langue_String(519484);
        public static string Export_ZIP_CITAE = C_RemotingTorlavoV2.Get_Langue_String(519542);
        public static string Export_ZIP_OM_Patrice = C_RemotingTorlavoV2.Get_Langue_String(519592);
        public static string Export_CETEBAT_ODM = C_RemotingTorlavoV2.Get_Langue_String(519652);
        public static string Export_Ingediag_Amiante = C_RemotingTorlavoV2.Get_Langue_String(519718);
        public static string Export_Ingediag_DPE = C_RemotingTorlavoV2.Get_Langue_String(519794);
        public static string Export_Edifiance_Amiante = C_RemotingTorlavoV2.Get_Langue_String(519862);
        public static string Export_ZIP_Edifiance_IDFHabitat = C_RemotingTorlavoV2.Get_Langue_String(519924);
        public static string Export_Edifiance_ODM = C_RemotingTorlavoV2.Get_Langue_String(519998);
        public static string Export_GLOBAL_EXPERTISE_APrvlt = C_RemotingTorlavoV2.Get_Langue_String(520056);
        public static string Export_GLOBAL_EXPERTISE_Arras = C_RemotingTorlavoV2.Get_Langue_String(520152);
        public static string Export_GLOBAL_EXPERTISE_BDC_DPE = C_RemotingTorlavoV2.Get_Langue_String(520228);
        public static string Export_ZIP_France_Dignostics = C_RemotingTorlavoV2.Get_Langue_String(520308);
        public static string Export_Evnoto_Logirem_Amiante = C_RemotingTorlavoV2.Get_Langue_String(520400);
        public static string Export_Evnoto_Logirem_PDF = C_RemotingTorlavoV2.Get_Langue_String(520478);
        public static string Export_Evnoto_Habitat13 = C_RemotingTorlavoV2.Get_Langue_String(520548);
        public static string Export_Evnoto_Habitat77 = C_RemotingTorlavoV2.Get_Langue_String(520616);
        public static string Export_Evnoto_SyntheseDPE = C_RemotingTorlavoV2.Get_Langue_String(520684);
        public static string Export_SLTP_Amiante_HAP = C_RemotingTorlavoV2.Get_Langue_String(520756);
        public static string Export_BATISEXPERT_DPE_Sarthe_Habitat = C_RemotingTorlavoV2.Get_Langue_String(520804);
        public static string Export_BATISEXPERT_CDC_HABITAT = C_RemotingTorlavoV2.Get_Langue_String(520888);
        public static string Export_BATISEXPERT_DPE_Client = C_RemotingTorlavoV2.Get_Langue_String(520966);
        public static string Export_BATISEXPERT_AMIANTE_Client = C_RemotingTorlavoV2.Get_Langue_String(521042);
        public static string Export_Novodiag_Excel_Liste_Anomalies = C_RemotingTorlavoV2.Get_Langue_String(521126);
        public static string Export_MairieStHerblain_Fiche_Travaux = C_RemotingTorlavoV2.Get_Langue_String(521218);
        public static string Export_DPPExpertHome = C_RemotingTorlavoV2.Get_Langue_String(521314);
        public static string Export_TUVSUD_DPE1OPAC73 = C_RemotingTorlavoV2.Get_Langue_String(521370);
        public static string Export_TUVSUD_DPE2IRA = C_RemotingTorlavoV2.Get_Langue_String(521440);
        public static string Export_ZIP_CASBA = C_RemotingTorlavoV2.Get_Langue_String(521504);
        public static string Export_DPE_BureauVeritas = C_RemotingTorlavoV2.Get_Langue_String(521554);
        public static string Export_DPE_BTP = C_RemotingTorlavoV2.Get_Langue_String(521622);
        /// <summary>
        /// An identifier that embeds a number, as this one does, is still an ordinary field name.
        /// That number is unrelated to the key passed to the lookup.
        /// </summary>
        public static string Export_ID6571_DPE = C_RemotingTorlavoV2.Get_Langue_String(521668);
        public static string Export_Belnotix_DPE_CSV = C_RemotingTorlavoV2.Get_Langue_String(521730);
        public static string Export_Belnotix_XML = C_RemotingTorlavoV2.Get_Langue_String(521796);
        public static string Export_Belnotix_DPE_OPAC = C_RemotingTorlavoV2.Get_Langue_String(521868);
        public static string Export_Belnotix_SDH = C_RemotingTorlavoV2.Get_Langue_String(521932);
        public static string Export_Belnotix_SDH_Amiante = C_RemotingTorlavoV2.Get_Langue_String(521986);
        public static string Export_Belnotix_Exposition = C_RemotingTorlavoV2.Get_Langue_String(522074);
        public static string Export_ZIP_Antilope = C_RemotingTorlavoV2.Get_Langue_String(522164);
        public static string Export_Belnotix_Polygone_DPE = C_RemotingTorlavoV2.Get_Langue_String(522212);
        public static string Export_Belnotix_RapportAMF = C_RemotingTorlavoV2.Get_Langue_String(522268);
        public static string Export_Belnotix_Rapport_Amiante_CSV = C_RemotingTorlavoV2.Get_Langue_String(522350);
        public static string Export_Belnotix_Agence_Grenoble = C_RemotingTorlavoV2.Get_Langue_String(522436);
        public static string Export_Belnotix_DPE_PARIS_HABITAT = C_RemotingTorlavoV2.Get_Langue_String(522514);
        public static string Export_Belnotix_HAP = C_RemotingTorlavoV2.Get_Langue_String(522596);
        /// <summary>
        /// The Export_Patrimoine_ fields form a run of consecutive declarations. Like the others,
        /// each is read by name, and nothing in this class enumerates the run, so code that needs
        /// the whole group must list its members itself.
        /// </summary>
        public static string Export_Patrimoine_SFG_SOPRA = C_RemotingTorlavoV2.Get_Langue_String(522678);
        public static string Export_Patrimoine_MC = C_RemotingTorlavoV2.Get_Langue_String(522746);
        public static string Export_Patrimoine_Standard = C_RemotingTorlavoV2.Get_Langue_String(522800);
        public static string Export_Patrimoine_Fentalia = C_RemotingTorlavoV2.Get_Langue_String(522848);
        public static string Export_Patrimoine_Evnoto_TDiag = C_RemotingTorlavoV2.Get_Langue_String(522914);
        /// <summary>
        /// The Old and New variants are two independent fields with different keys. Both are looked
        /// up at initialization even if a caller only ever uses one of them, and neither value is
        /// derived from the other.
        /// </summary>
        public static string Export_Patrimoine_Evnoto_Divers_Old = C_RemotingTorlavoV2.Get_Langue_String(522986);
        public static string Export_Patrimoine_Evnoto_Divers_New = C_RemotingTorlavoV2.Get_Langue_String(523064);
        public static string Export_Patrimoine_PAGOMA = C_RemotingTorlavoV2.Get_Langue_String(523138);
        public static string Export_Patrimoine_Belnotix_DPE = C_RemotingTorlavoV2.Get_Langue_String(523200);
        public static string Export_Patrimoine_Belnotix_GAZ = C_RemotingTorlavoV2.Get_Langue_String(523298);
        public static string Export_Patrimoine_Chevalier = C_RemotingTorlavoV2.Get_Langue_String(523368);
        public static string Export_Patrimoine_CDIM_TDiag_Amiante = C_RemotingTorlavoV2.Get_Langue_String(523450);
        public static string Export_Patrimoine_TuvSud_DPE = C_RemotingTorlavoV2.Get_Langue_String(523540);
        public static string Export_OPAC_73 = C_RemotingTorlavoV2.Get_Langue_String(523614);
        public static string Export_NMH = C_RemotingTorlavoV2.Get_Langue_String(523672);
        public static string Export_LNH = C_RemotingTorlavoV2.Get_Langue_String(523722);
        public static string Export_ICF = C_RemotingTorlavoV2.Get_Langue_String(523772);
        public static string Export_HABITAT = C_RemotingTorlavoV2.Get_Langue_String(523840);
        public static string Export_HABITAT_DPE = C_RemotingTorlavoV2.Get_Langue_String(523896);
        public static string Export_OPH_Meuse_Texte = C_RemotingTorlavoV2.Get_Langue_String(523960);
        public static string Export_OPH_Meuse_Excel = C_RemotingTorlavoV2.Get_Langue_String(524022);
        public static string Export_OPH_OISE_HABITAT = C_RemotingTorlavoV2.Get_Langue_String(524084);
        public static string Export_ZIP_OPH_LOGEAL = C_RemotingTorlavoV2.Get_Langue_String(524160);
        public static string Export_OPH_LOGEAL = C_RemotingTorlavoV2.Get_Langue_String(524240);
        public static string Export_ZIP_SIA = C_RemotingTorlavoV2.Get_Langue_String(524296);
        public static string Export_ZIP_LMH = C_RemotingTorlavoV2.Get_Langue_String(524386);
        /// <summary>
        /// From here the names switch to Excel_, XML_ and ZIP_ prefixes without Export_. They are
        /// still declared and looked up exactly like the fields above, so a caller cannot rely on
        /// the Export_ prefix to find every format in this class.
        /// </summary>
        public static string Excel_LABOCEA = C_RemotingTorlavoV2.Get_Langue_String(524476);
        public static string XML_FIDI = C_RemotingTorlavoV2.Get_Langue_String(524518);
        /// <summary>
        /// The seven ZIP_DIAGINFO_ fields, from Amiante through COMPLET, are independent lookups.
        /// The COMPLET field is not built from the others, so its string does not change when
        /// theirs do, and its key must be kept on its own.
        /// </summary>
        public static string ZIP_DIAGINFO_Amiante = C_RemotingTorlavoV2.Get_Langue_String(524554);
        public static string ZIP_DIAGINFO_AmianteAPTVX = C_RemotingTorlavoV2.Get_Langue_String(524614);
        public static string ZIP_DIAGINFO_elec = C_RemotingTorlavoV2.Get_Langue_String(524706);
        public static string ZIP_DIAGINFO_gaz = C_RemotingTorlavoV2.Get_Langue_String(524760);
        public static string ZIP_DIAGINFO_Plomb = C_RemotingTorlavoV2.Get_Langue_String(524812);
        public static string ZIP_DIAGINFO_DPE = C_RemotingTorlavoV2.Get_Langue_String(524868);
        public static string ZIP_DIAGINFO_COMPLET = C_RemotingTorlavoV2.Get_Langue_String(524920);
        public static string ZIP_SOGELINK = C_RemotingTorlavoV2.Get_Langue_String(524980);
        public static string Export_Grenoble_Habitat = C_RemotingTorlavoV2.Get_Langue_String(525024);
        public static string Export_ZIP_Cepari = C_RemotingTorlavoV2.Get_Langue_String(525084);
        public static string Export_DPECSV_Cepari = C_RemotingTorlavoV2.Get_Langue_String(525136);
        public static string Export_Amiante_Cepari = C_RemotingTorlavoV2.Get_Langue_String(525196);
        public static string Export_Plomb_Cepari = C_RemotingTorlavoV2.Get_Langue_String(525256);
        /// <summary>
        /// The four fields that follow split along two axes in their names, CSV versus XML and
        /// Dematerialise versus SimpleZip. Each of the four is still a single lookup with its own
        /// key, and the class holds no structure that pairs them.
        /// </summary>
        public static string Export_ZIP_Cassiopae_CSV_DPE_Dematerialise = C_RemotingTorlavoV2.Get_Langue_String(525312);
        public static string Export_ZIP_Cassiopae_CSV_DPE_SimpleZip = C_RemotingTorlavoV2.Get_Langue_String(525410);
        public static string Export_ZIP_Cassiopae_XML_AmPbGazElec_Dematerialise = C_RemotingTorlavoV2.Get_Langue_String(525480);
        public static string Export_ZIP_Cassiopae_XML_AmPbGazElec_SimpleZip = C_RemotingTorlavoV2.Get_Langue_String(525600);
        /// <summary>
        /// The Excel_Registre_ run continues to the end of the class, interrupted only by two XML_
        /// fields. Its Stats_ subgroup starts further down.
        /// </summary>
        public static string Excel_Registre_Infiltro = C_RemotingTorlavoV2.Get_Langue_String(525692);
        public static string Excel_Registre_Empoussierement = C_RemotingTorlavoV2.Get_Langue_String(525770);
        public static string Excel_Registre_Emp_DGS_SCOLA = C_RemotingTorlavoV2.Get_Langue_String(525854);
        public static string Excel_Registre_Radon = C_RemotingTorlavoV2.Get_Langue_String(525936);
        public static string Excel_Registre_Meuble = C_RemotingTorlavoV2.Get_Langue_String(526030);
        /// <summary>
        /// The two XML_Notaire_ fields sit between Excel_Registre_ fields. Their place in the list
        /// carries no grouping, since every field stands alone and is read only by its name.
        /// </summary>
        public static string XML_Notaire_Ralbenex = C_RemotingTorlavoV2.Get_Langue_String(526096);
        public static string XML_Notaire_Cytenor = C_RemotingTorlavoV2.Get_Langue_String(526174);
        /// <summary>
        /// The Stats_ fields that close the class follow the same pattern. The last two extend the
        /// Stats_SI_Amiante_ name with further suffixes but are otherwise identical in form.
        /// </summary>
        public static string Excel_Registre_Stats_IKm = C_RemotingTorlavoV2.Get_Langue_String(526250);
        public static string Excel_Registre_Stats_PlombASN = C_RemotingTorlavoV2.Get_Langue_String(526308);
        public static string Excel_Registre_Stats_Amiante = C_RemotingTorlavoV2.Get_Langue_String(526380);
        public static string Excel_Registre_Stats_Certif = C_RemotingTorlavoV2.Get_Langue_String(526486);
        public static string Excel_Registre_Stats_SI_Amiante_DeclarationA = C_RemotingTorlavoV2.Get_Langue_String(526568);
        /// <summary>
        /// This last initializer runs after all the ones above. If any earlier lookup throws, it
        /// never runs, and the whole class cannot be used.
        /// </summary>
        public static string Excel_Registre_Stats_SI_Amiante_MLAD = C_RemotingTorlavoV2.Get_Langue_String(526662);
    }
}
