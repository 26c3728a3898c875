/*
 * Declares a numbered catalogue of 170 public static string fields inside a nested partial class
 * of C_DPE_Enum, one per name in a running sequence from _1 to _170. Code reads them as
 * C_DPE_Enum.enum_type_generateur_ch_id followed by the field name, with no instance needed. No
 * field here has an initializer, so each holds null until some other code assigns it. Because the
 * class is partial, other declarations can add members to the same nested type, including code
 * that sets these values.
 */
namespace Torlavo.mDPEImp
{
    public partial class C_DPE_Enum : C_DPE_Enum_Perso
    {
        public partial class enum_type_generateur_ch_id
        {
            /// <summary>
            /// Each name starts with an underscore followed by its number, because a C# identifier
            /// cannot begin with a digit. The numbers only form part of the identifier; the type
            /// never reads them as data. Code that wants the number must get it from the assigned
            /// value or by parsing the field name.
            /// </summary>
            public static string _1_PAC_air_air_installee_avant_2008;
            public static string _2_PAC_air_air_installee_entre_2008_et_2014;
            public static string _3_PAC_air_air_installee_a_partir_de_2015;
            /// <summary>
            /// These are plain static fields, not const or readonly, so there is one copy per
            /// process and any code can overwrite it. Reassigning one changes what every later
            /// reader sees, across the whole program.
            /// </summary>
            public static string _4_PAC_air_eau_installee_avant_2008;
            public static string _5_PAC_air_eau_installee_entre_2008_et_2014;
            public static string _6_PAC_air_eau_installee_entre_2015_et_2016;
            public static string _7_PAC_air_eau_installee_apres_2017;
            /// <summary>
            /// The year ranges exist only in the names, not in any logic. Nothing in this file maps
            /// a year or an equipment description to a field, so choosing between _8, _9, _10 and
            /// _11 for a given input happens outside this type.
            /// </summary>
            public static string _8_PAC_eau_eau_installee_avant_2008;
            public static string _9_PAC_eau_eau_installee_entre_2008_et_2014;
            public static string _10_PAC_eau_eau_installee_entre_2015_et_2016;
            public static string _11_PAC_eau_eau_installee_apres_2017;
            /// <summary>
            /// Worked edge case for comparisons against a field that nobody has assigned yet. If
            /// _12 is still null, input == _12 is true only when input is also null; a real
            /// identifier never matches it. A null input would match every unassigned field at
            /// once.
            /// </summary>
            public static string _12_PAC_eau_glycolee_eau_installee_avant_2008;
            public static string _13_PAC_eau_glycolee_eau_installee_entre_2008_et_2014;
            public static string _14_PAC_eau_glycolee_eau_installee_entre_2015_et_2016;
            public static string _15_PAC_eau_glycolee_eau_installee_apres_2017;
            public static string _16_PAC_geothermique_installee_avant_2008;
            public static string _17_PAC_geothermique_installee_entre_2008_et_2014;
            public static string _18_PAC_geothermique_installee_entre_2015_et_2016;
            public static string _19_PAC_geothermique_installee_apres_2017;
            /// <summary>
            /// A field with no initializer gets the default value for string, which is null. So _20
            /// through _43 carry no content at all until assigned, and calling an instance method
            /// on one such as Length or Equals would throw NullReferenceException.
            /// </summary>
            public static string _20_Cuisiniere_installe_avant_1990;
            public static string _21_Foyer_ferme_installe_avant_1990;
            public static string _22_Poele_buche_installe_avant_1990;
            public static string _23_insert_installe_avant_1990;
            public static string _24_Cuisiniere_installe_entre_1990_et_2004;
            public static string _25_Foyer_ferme_installe_entre_1990_et_2004;
            public static string _26_Poele_buche_installe_entre_1990_et_2004;
            public static string _27_insert_installe_entre_1990_et_2004;
            /// <summary>
            /// Renaming any of these fields breaks every compiled reference to it. It also breaks
            /// any lookup that finds fields by name through reflection, so names must be treated as
            /// fixed once other code depends on them.
            /// </summary>
            public static string _28_Cuisiniere_installe_a_partir_de_2005_sans_label_flamme_verte;
            public static string _29_Foyer_ferme_installe_a_partir_de_2005_sans_label_flamme_verte;
            public static string _30_Poele_buche_installe_a_partir_de_2005_sans_label_flamme_verte;
            public static string _31_insert_installe_a_partir_de_2005_sans_label_flamme_verte;
            public static string _32_Cuisiniere_installe_installe_de_2005_a_2006_avec_label_flamme_verte;
            public static string _33_Foyer_ferme_installe_installe_de_2005_a_2006_avec_label_flamme_verte;
            public static string _34_Poele_buche_installe_installe_de_2005_a_2006_avec_label_flamme_verte;
            public static string _35_insert_installe_installe_de_2005_a_2006_avec_label_flamme_verte;
            public static string _36_Cuisiniere_installe_installe_de_2007_a_2017_avec_label_flamme_verte;
            public static string _37_Foyer_ferme_installe_installe_de_2007_a_2017_avec_label_flamme_verte;
            public static string _38_Poele_buche_installe_installe_de_2007_a_2017_avec_label_flamme_verte;
            public static string _39_insert_installe_installe_de_2007_a_2017_avec_label_flamme_verte;
            public static string _40_Cuisiniere_installe_installe_a_partir_de_2018_avec_label_flamme_verte;
            public static string _41_Foyer_ferme_installe_installe_a_partir_de_2018_avec_label_flamme_verte;
            public static string _42_Poele_buche_installe_installe_a_partir_de_2018_avec_label_flamme_verte;
            public static string _43_insert_installe_installe_a_partir_de_2018_avec_label_flamme_verte;
            /// <summary>
            /// Nothing stops two fields from being assigned the same string. If that happens, a
            /// reverse lookup from value to field cannot tell them apart, so each value should stay
            /// unique across all 170 entries.
            /// </summary>
            public static string _44_Poele_a_granules_installee_avant_2012_ou_sans_label_flamme_verte;
            public static string _45_Poele_a_granules_flamme_verte_installe_entre_2012_et_2019;
            public static string _46_Poele_a_granules_flamme_verte_installe_a_partir_de_2020;
            /// <summary>
            /// Declaration order sets the order of static field initialization when initializers
            /// exist, but there are none here. Type.GetFields does not guarantee declaration order
            /// either, so any enumeration of these fields should sort them explicitly, for example
            /// by the number in the name.
            /// </summary>
            public static string _47_Poele_fioul_ou_GPL_ou_charbon;
            public static string _48_poele_a_bois_bouilleur_buche_installe_avant_2012;
            public static string _49_poele_a_bois_bouilleur_buche_installe_a_partir_de_2012;
            public static string _50_generateur_a_air_chaud_a_combustion_avant_2006;
            public static string _51_generateur_a_air_chaud_a_combustion_standard_a_partir_de_2006;
            public static string _52_generateur_a_air_chaud_a_combustion_a_condensation_a_partir_de_2006;
            public static string _53_radiateur_a_gaz_independant_ou_autonome_avant_2006;
            public static string _54_radiateur_a_gaz_independant_ou_autonome_apres_2006;
            /// <summary>
            /// The families from _55 to _81 are grouped by the year ranges in their names. Each
            /// name stands alone, though: the type has no structure that ties _55 to _61 together
            /// as one family.
            /// </summary>
            public static string _55_Chaudiere_bois_buche_avant_1978;
            public static string _56_Chaudiere_bois_buche_1978_1994;
            public static string _57_Chaudiere_bois_buche_1995_2003;
            public static string _58_Chaudiere_bois_buche_2004_2012;
            public static string _59_Chaudiere_bois_buche_2013_2017;
            public static string _60_Chaudiere_bois_buche_2018_2019;
            public static string _61_Chaudiere_bois_buche_apres_2019;
            public static string _62_Chaudiere_bois_plaquette_avant_1978;
            public static string _63_Chaudiere_bois_plaquette_1978_1994;
            public static string _64_Chaudiere_bois_plaquette_1995_2003;
            public static string _65_Chaudiere_bois_plaquette_2004_2012;
            public static string _66_Chaudiere_bois_plaquette_2013_2017;
            public static string _67_Chaudiere_bois_plaquette_2018_2019;
            public static string _68_Chaudiere_bois_plaquette_apres_2019;
            public static string _69_Chaudiere_bois_granules_avant_1978;
            public static string _70_Chaudiere_bois_granules_1978_1994;
            public static string _71_Chaudiere_bois_granules_1995_2003;
            public static string _72_Chaudiere_bois_granules_2004_2012;
            public static string _73_Chaudiere_bois_granules_2013_2019;
            public static string _74_Chaudiere_bois_granules_apres_2019;
            /// <summary>
            /// Adding a new entry means picking a number not yet used. As declared, 1 to 170 are
            /// each used exactly once, in ascending order, with no gaps.
            /// </summary>
            public static string _75_Chaudiere_fioul_classique_avant_1970;
            public static string _76_Chaudiere_fioul_classique_1970_1975;
            public static string _77_Chaudiere_fioul_classique_1976_1980;
            public static string _78_Chaudiere_fioul_classique_1981_1990;
            public static string _79_Chaudiere_fioul_standard_1991_2015;
            public static string _80_Chaudiere_fioul_standard_apres_2015;
            public static string _81_Chaudiere_fioul_basse_temperature_1991_2015;
            public static string _82_Chaudiere_fioul_basse_temperature_apres_2015;
            public static string _83_Chaudiere_fioul_a_condensation_1996_2015;
            public static string _84_Chaudiere_fioul_a_condensation_apres_2015;
            /// <summary>
            /// _85 to _97 are independent fields. Their shared name stem reflects no hierarchy or
            /// inheritance, and each must be assigned and compared on its own.
            /// </summary>
            public static string _85_Chaudiere_gaz_classique_avant_1981;
            public static string _86_Chaudiere_gaz_classique_1981_1985;
            public static string _87_Chaudiere_gaz_classique_1986_1990;
            public static string _88_Chaudiere_gaz_standard_1991_2000;
            public static string _89_Chaudiere_gaz_standard_2001_2015;
            public static string _90_Chaudiere_gaz_standard_apres_2015;
            public static string _91_Chaudiere_gaz_basse_temperature_1991_2000;
            public static string _92_Chaudiere_gaz_basse_temperature_2001_2015;
            public static string _93_Chaudiere_gaz_basse_temperature_apres_2015;
            public static string _94_Chaudiere_gaz_a_condensation_1981_1985;
            public static string _95_Chaudiere_gaz_a_condensation_1986_2000;
            public static string _96_Chaudiere_gaz_a_condensation_2001_2015;
            public static string _97_Chaudiere_gaz_a_condensation_apres_2015;
            /// <summary>
            /// The fields have public static access, so callers anywhere can refer to _98 through
            /// _106 directly. No accessor or validation runs on reads or writes.
            /// </summary>
            public static string _98_Convecteur_electrique_NFC_NF_et_NF;
            public static string _99_Panneau_rayonnant_electrique_NFC_NF_et_NF;
            public static string _100_radiateur_electrique_NFC_NF_et_NF;
            public static string _101_Autres_emetteurs_a_effet_joule;
            public static string _102_Plancher_ou_plafond_rayonnant_electrique_avec_regulation_terminale;
            public static string _103_Plancher_ou_plafond_rayonnant_electrique_sans_regulation_terminale;
            public static string _104_Radiateur_electrique_a_accumulation;
            public static string _105_convecteur_bi_jonction;
            public static string _106_Chaudiere_electrique;
            /// <summary>
            /// The entries from _107 to _112 share a name pattern but are distinct fields with
            /// their own storage. Setting one has no effect on the others.
            /// </summary>
            public static string _107_Reseau_de_chaleur_non_isole;
            public static string _108_Reseau_de_chaleur_isole;
            public static string _109_Chaudiere_s_bois_multi_batiment_modelisee_comme_un_reseau_de_chaleur;
            public static string _110_Chaudiere_s_fioul_multi_batiment_modelisee_comme_un_reseau_de_chaleur;
            public static string _111_Chaudiere_s_gaz_multi_batiment_modelisee_comme_un_reseau_de_chaleur;
            public static string _112_Pompe_s_a_chaleur_multi_batiment_modelisee_comme_un_reseau_de_chaleur;
            /// <summary>
            /// _120 to _126 follow the same year-range naming as the earlier families. As before,
            /// the ranges are text in the identifiers and are never evaluated.
            /// </summary>
            public static string _113_autre_systeme_a_combustion_gaz;
            public static string _114_autre_systeme_a_combustion_fioul;
            public static string _115_autre_systeme_a_combustion_bois;
            public static string _116_autre_systeme_a_combustion_autres_energies_fossiles_charbon_petrole_etc;
            public static string _117_autre_systeme_thermodynamique_electrique;
            public static string _118_autre_systeme_thermodynamique_gaz;
            public static string _119_systeme_collectif_par_defaut_en_abscence_d_information_chaudiere_fioul_penalisante;
            /// <summary>
            /// Identifiers of this length are legal in C#. Callers have to spell them out in full,
            /// so a typo shows up as a compile error rather than a silent mismatch.
            /// </summary>
            public static string _120_Chaudiere_charbon_avant_1978;
            public static string _121_Chaudiere_charbon_1978_1994;
            public static string _122_Chaudiere_charbon_1995_2003;
            public static string _123_Chaudiere_charbon_2004_2012;
            public static string _124_Chaudiere_charbon_2013_2017;
            public static string _125_Chaudiere_charbon_2018_2019;
            public static string _126_Chaudiere_charbon_apres_2019;
            public static string _127_Chaudiere_gpl_propane_butane_classique_avant_1981;
            public static string _128_Chaudiere_gpl_propane_butane_classique_1981_1985;
            public static string _129_Chaudiere_gpl_propane_butane_classique_1986_1990;
            public static string _130_Chaudiere_gpl_propane_butane_standard_1991_2000;
            public static string _131_Chaudiere_gpl_propane_butane_standard_2001_2015;
            public static string _132_Chaudiere_gpl_propane_butane_standard_apres_2015;
            public static string _133_Chaudiere_gpl_propane_butane_basse_temperature_1991_2000;
            public static string _134_Chaudiere_gpl_propane_butane_basse_temperature_2001_2015;
            public static string _135_Chaudiere_gpl_propane_butane_basse_temperature_apres_2015;
            public static string _136_Chaudiere_gpl_propane_butane_a_condensation_1981_1985;
            public static string _137_Chaudiere_gpl_propane_butane_a_condensation_1986_2000;
            public static string _138_Chaudiere_gpl_propane_butane_a_condensation_2001_2015;
            public static string _139_Chaudiere_gpl_propane_butane_a_condensation_apres_2015;
            public static string _140_poele_a_bois_bouilleur_granules_installe_avant_2012;
            public static string _141_poele_a_bois_bouilleur_granules_installe_a_partir_de_2012;
            public static string _142_reseau_de_chaleur_non_repertorie_ou_inconnu;
            /// <summary>
            /// _143 and _144 are declared exactly like their neighbours. No attribute or modifier
            /// in this file marks them differently from any other field.
            /// </summary>
            public static string _143_pompe_a_chaleur_hybride_partie_pompe_a_chaleur_SUPPRIME;
            public static string _144_pompe_a_chaleur_hybride_partie_chaudiere_SUPPRIME;

            /// <summary>
            /// The fields from _145 on repeat text from earlier names, for example the end of _145
            /// matches the end of _5. That overlap is only textual: _145 and _5 are separate fields
            /// and need not hold the same value.
            /// </summary>
            public static string _145_pompe_a_chaleur_hybride_partie_pompe_a_chaleur_PAC_air_eau_installee_entre_2008_et_2014;
            public static string _146_pompe_a_chaleur_hybride_partie_pompe_a_chaleur_PAC_air_eau_installee_entre_2015_et_2016;
            public static string _147_pompe_a_chaleur_hybride_partie_pompe_a_chaleur_PAC_air_eau_installee_apres_2017;
            public static string _148_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_gaz_a_condensation_2001_2015;
            public static string _149_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_gaz_a_condensation_apres_2015;
            public static string _150_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_fioul_a_condensation_1996_2015;
            public static string _151_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_fioul_a_condensation_apres_2015;
            public static string _152_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_granules_2013_2019;
            public static string _153_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_granules_apres_2019;
            public static string _154_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_buche_2013_2017;
            public static string _155_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_buche_2018_2019;
            public static string _156_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_buche_apres_2019;
            public static string _157_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_plaquette_2013_2017;
            public static string _158_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_plaquette_2018_2019;
            public static string _159_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_plaquette_apres_2019;
            public static string _160_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_gpl_propane_butane_a_condensation_2001_2015;
            public static string _161_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_gpl_propane_butane_a_condensation_apres_2015;
            /// <summary>
            /// Moving a field to another partial declaration of this class keeps its fully
            /// qualified name, so callers still compile. Declaring the same field name in two parts
            /// is a compile error.
            /// </summary>
            public static string _162_pompe_a_chaleur_hybride_partie_pompe_a_chaleur_PAC_eau_eau_installee_entre_2008_et_2014;
            public static string _163_pompe_a_chaleur_hybride_partie_pompe_a_chaleur_PAC_eau_eau_installee_entre_2015_et_2016;
            public static string _164_pompe_a_chaleur_hybride_partie_pompe_a_chaleur_PAC_eau_eau_installee_apres_2017;
            public static string _165_pompe_a_chaleur_hybride_partie_pompe_a_chaleur_PAC_eau_glycolee_eau_installee_entre_2008_et_2014;
            public static string _166_pompe_a_chaleur_hybride_partie_pompe_a_chaleur_PAC_eau_glycolee_eau_installee_entre_2015_et_2016;
            public static string _167_pompe_a_chaleur_hybride_partie_pompe_a_chaleur_PAC_eau_glycolee_eau_installee_apres_2017;
            public static string _168_pompe_a_chaleur_hybride_partie_pompe_a_chaleur_PAC_geothermique_installee_entre_2008_et_2014;
            public static string _169_pompe_a_chaleur_hybride_partie_pompe_a_chaleur_PAC_geothermique_installee_entre_2015_et_2016;
            /// <summary>
            /// _170 is the highest number in use. Any field appended below it should continue the
            /// numbering from _171 so the sequence stays contiguous.
            /// </summary>
            public static string _170_pompe_a_chaleur_hybride_partie_pompe_a_chaleur_PAC_geothermique_installee_apres_2017;
        }
    }
}
