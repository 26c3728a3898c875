/*
 * Holds fixed code strings, grouped into nested classes of the partial C_DPE_Enum, one class per
 * list of choices. Each value begins with its ordinal in its list, then an underscore and a text
 * label; the field name repeats the value behind a leading underscore, because a C# identifier
 * can't start with a digit. Nothing here computes or calls anything: other code reads these static
 * fields and stores or compares the strings they hold. The fields are static rather than const, so
 * they can't appear as switch case labels, and tests against them need equality checks or if
 * chains. The partial declarations let other files add members to C_DPE_Enum and to the two
 * partial nested classes.
 */
namespace Torlavo.mDPEImp
{
    public partial class C_DPE_Enum : C_DPE_Enum_Perso
    {

        #region enum_type_generateur_ch_id
        public partial class enum_type_generateur_ch_id
        {

        }
        #endregion

        #region enum_temp_distribution_ch_id
        /// <summary>
        /// Four codes numbered 1 to 4. Code 1 is the case with no distribution network, and codes 2
        /// to 4 form the ordered scale Basse, Moyenne, Haute.
        /// </summary>
        public class enum_temp_distribution_ch_id
        {
            /// <summary>
            /// The field name writes "abscence" in lower case, while the stored value reads
            /// "1_Absence_de_reseau_de_distribution". Code that matches on text sees only the
            /// value, so searching by the value's spelling won't find this field name.
            /// </summary>
            public static string _1_abscence_de_reseau_de_distribution = "1_Absence_de_reseau_de_distribution";
            /// <summary>
            /// With one-digit prefixes, an ordinal sort of these values keeps 2_Basse, 3_Moyenne,
            /// 4_Haute in scale order.
            /// </summary>
            public static string _2_basse = "2_Basse";
            public static string _3_moyenne = "3_Moyenne";
            public static string _4_haute = "4_Haute";


        }

        #endregion

        #region enum_equipement_intermittence_id
        /// <summary>
        /// Seven codes: 1 is Absent, 2 and 3 are Central and differ only in the minimum-temperature
        /// wording, 4 and 5 are Par_piece, and 6 and 7 are central_collectif. Codes 5 and 7 each
        /// add detection_de_presence to the code just before them.
        /// </summary>
        public class enum_equipement_intermittence_id
        {
            public static string _1_Absent = "1_Absent";
            public static string _2_Central_sans_minimum_de_temperature = "2_Central_sans_minimum_de_temperature";
            public static string _3_Central_avec_minimum_de_temperature = "3_Central_avec_minimum_de_temperature";
            public static string _4_Par_piece_avec_minimum_de_temperature = "4_Par_piece_avec_minimum_de_temperature";
            public static string _5_Par_piece_avec_minimum_de_temperature_et_detection_de_presence = "5_Par_piece_avec_minimum_de_temperature_et_detection_de_presence";
            /// <summary>
            /// The field names for 6 and 7 use lower-case "central", but their values start with
            /// "Central". Default string equality is case-sensitive, so "6_central_collectif" would
            /// not equal the stored value.
            /// </summary>
            public static string _6_central_collectif = "6_Central_collectif";
            public static string _7_central_collectif_avec_detection_de_presence = "7_Central_collectif_avec_detection_de_presence";


        }

        #endregion

        #region enum_type_regulation_id
        /// <summary>
        /// Two codes whose labels differ only in the word sans or avec.
        /// </summary>
        public class enum_type_regulation_id
        {
            /// <summary>
            /// The ordinal digit alone tells these two values apart: 1 is sans and 2 is avec.
            /// </summary>
            public static string _1_sans_regulation_piece_par_piece = "1_sans_regulation_piece_par_piece";
            public static string _2_avec_regulation_piece_par_piece = "2_avec_regulation_piece_par_piece";


        }

        #endregion

        #region enum_periode_installation_emetteur_id

        /// <summary>
        /// Three period codes in time order, 1 oldest and 3 newest, so the ordinal rises with the
        /// period.
        /// </summary>
        public class enum_periode_installation_emetteur_id
        {
            /// <summary>
            /// The bands are given only by these labels; with Avant_1981 and Entre_1981_et_2000,
            /// the year 1981 appears in two labels.
            /// </summary>
            public static string _1_Avant_1981 = "1_Avant_1981";
            public static string _2_Entre_1981_et_2000 = "2_Entre_1981_et_2000";
            public static string _3_Apres_2000 = "3_Apres_2000";


        }

        #endregion

        #region enum_type_chauffage_id

        /// <summary>
        /// Two codes: 1 for Divise and 2 for Central.
        /// </summary>
        public class enum_type_chauffage_id
        {
            /// <summary>
            /// As in the other lists, the field name is the value behind a leading underscore, so
            /// _1_Chauffage_Divise holds "1_Chauffage_Divise".
            /// </summary>
            public static string _1_Chauffage_Divise = "1_Chauffage_Divise";
            public static string _2_Chauffage_Central = "2_Chauffage_Central";


        }

        #endregion

        #region enum_type_generateur_ecs_id

        public partial class enum_type_generateur_ecs_id
        {
            /// <summary>
            /// Codes 1 to 9 form a grid of three air sources by three period bands (avant_2010,
            /// 2010_2014, apres_2014), listed source by source. With a zero-based source index s
            /// and band index b, the ordinal is 3*s+b+1: air_exterieur (s=1) with 2010_2014 (b=1)
            /// gives 3+1+1 = 5.
            /// </summary>
            public static string _1_CET_sur_air_ambiant_sur_local_non_chauffe_avant_2010 = "1_CET_sur_air_ambiant_sur_local_non_chauffe_avant_2010";
            public static string _2_CET_sur_air_ambiant_sur_local_non_chauffe_2010_2014 = "2_CET_sur_air_ambiant_sur_local_non_chauffe_2010_2014";
            public static string _3_CET_sur_air_ambiant_sur_local_non_chauffe_apres_2014 = "3_CET_sur_air_ambiant_sur_local_non_chauffe_apres_2014";
            /// <summary>
            /// Codes 4 to 6 are the air_exterieur row of the grid, and 7 to 9 are the air_extrait
            /// row.
            /// </summary>
            public static string _4_CET_sur_air_exterieur_avant_2010 = "4_CET_sur_air_exterieur_avant_2010";
            public static string _5_CET_sur_air_exterieur_2010_2014 = "5_CET_sur_air_exterieur_2010_2014";
            public static string _6_CET_sur_air_exterieur_apres_2014 = "6_CET_sur_air_exterieur_apres_2014";
            public static string _7_CET_sur_air_extrait_avant_2010 = "7_CET_sur_air_extrait_avant_2010";
            public static string _8_CET_sur_air_extrait_2010_2014 = "8_CET_sur_air_extrait_2010_2014";
            public static string _9_CET_sur_air_extrait_apres_2014 = "9_CET_sur_air_extrait_apres_2014";
            /// <summary>
            /// Codes 10 to 12 reuse the three CET period bands. From here on the prefixes have two
            /// or three digits, so an ordinal string sort puts "10_..." before "2_..." and no
            /// longer follows the numeric order.
            /// </summary>
            public static string _10_PAC_double_service_avant_2010 = "10_PAC_double_service_avant_2010";
            public static string _11_PAC_double_service_2010_2014 = "11_PAC_double_service_2010_2014";
            public static string _12_PAC_double_service_apres_2014 = "12_PAC_double_service_apres_2014";

            /// <summary>
            /// Codes 13 and 14 split poele_a_bois_bouilleur_buche at 2012 (avant_2012 and
            /// a_partir_de_2012); codes 115 and 116 use the same split for granules.
            /// </summary>
            public static string _13_poele_a_bois_bouilleur_buche_installe_avant_2012 = "13_poele_a_bois_bouilleur_buche_installe_avant_2012";
            public static string _14_poele_a_bois_bouilleur_buche_installe_a_partir_de_2012 = "14_poele_a_bois_bouilleur_buche_installe_a_partir_de_2012";
            /// <summary>
            /// Codes 15 to 21 use seven bands: avant_1978, 1978_1994, 1995_2003, 2004_2012,
            /// 2013_2017, 2018_2019, apres_2019. Plaquette (22 to 28) and charbon (85 to 91) repeat
            /// these bands at offsets of +7 and +70, so 18 (buche 2004_2012) pairs with 25 and 88.
            /// </summary>
            public static string _15_Chaudiere_bois_buche_avant_1978 = "15_Chaudiere_bois_buche_avant_1978";
            public static string _16_Chaudiere_bois_buche_1978_1994 = "16_Chaudiere_bois_buche_1978_1994";
            public static string _17_Chaudiere_bois_buche_1995_2003 = "17_Chaudiere_bois_buche_1995_2003";
            public static string _18_Chaudiere_bois_buche_2004_2012 = "18_Chaudiere_bois_buche_2004_2012";
            public static string _19_Chaudiere_bois_buche_2013_2017 = "19_Chaudiere_bois_buche_2013_2017";
            public static string _20_Chaudiere_bois_buche_2018_2019 = "20_Chaudiere_bois_buche_2018_2019";
            public static string _21_Chaudiere_bois_buche_apres_2019 = "21_Chaudiere_bois_buche_apres_2019";
            /// <summary>
            /// Codes 22 to 28 are the plaquette run, band for band with buche: 22 is avant_1978
            /// just as 15 is.
            /// </summary>
            public static string _22_Chaudiere_bois_plaquette_avant_1978 = "22_Chaudiere_bois_plaquette_avant_1978";
            public static string _23_Chaudiere_bois_plaquette_1978_1994 = "23_Chaudiere_bois_plaquette_1978_1994";
            public static string _24_Chaudiere_bois_plaquette_1995_2003 = "24_Chaudiere_bois_plaquette_1995_2003";
            public static string _25_Chaudiere_bois_plaquette_2004_2012 = "25_Chaudiere_bois_plaquette_2004_2012";
            public static string _26_Chaudiere_bois_plaquette_2013_2017 = "26_Chaudiere_bois_plaquette_2013_2017";
            public static string _27_Chaudiere_bois_plaquette_2018_2019 = "27_Chaudiere_bois_plaquette_2018_2019";
            public static string _28_Chaudiere_bois_plaquette_apres_2019 = "28_Chaudiere_bois_plaquette_apres_2019";
            /// <summary>
            /// Granules (29 to 34) has six codes, because 2013_2019 is one band where buche and
            /// plaquette have two. The +7 pattern therefore ends at 32: code 33 is 2013_2019, while
            /// 26 is 2013_2017.
            /// </summary>
            public static string _29_Chaudiere_bois_granules_avant_1978 = "29_Chaudiere_bois_granules_avant_1978";
            public static string _30_Chaudiere_bois_granules_1978_1994 = "30_Chaudiere_bois_granules_1978_1994";
            public static string _31_Chaudiere_bois_granules_1995_2003 = "31_Chaudiere_bois_granules_1995_2003";
            public static string _32_Chaudiere_bois_granules_2004_2012 = "32_Chaudiere_bois_granules_2004_2012";
            public static string _33_Chaudiere_bois_granules_2013_2019 = "33_Chaudiere_bois_granules_2013_2019";
            public static string _34_Chaudiere_bois_granules_apres_2019 = "34_Chaudiere_bois_granules_apres_2019";
            /// <summary>
            /// Codes 35 to 44 cover fioul. Classique has four bands up to 1990; standard and
            /// basse_temperature each run 1991_2015 then apres_2015; a_condensation starts at 1996.
            /// </summary>
            public static string _35_Chaudiere_fioul_classique_avant_1970 = "35_Chaudiere_fioul_classique_avant_1970";
            public static string _36_Chaudiere_fioul_classique_1970_1975 = "36_Chaudiere_fioul_classique_1970_1975";
            public static string _37_Chaudiere_fioul_classique_1976_1980 = "37_Chaudiere_fioul_classique_1976_1980";
            public static string _38_Chaudiere_fioul_classique_1981_1990 = "38_Chaudiere_fioul_classique_1981_1990";
            public static string _39_Chaudiere_fioul_standard_1991_2015 = "39_Chaudiere_fioul_standard_1991_2015";
            public static string _40_Chaudiere_fioul_standard_apres_2015 = "40_Chaudiere_fioul_standard_apres_2015";
            /// <summary>
            /// Codes 41 and 42 use the same two bands as standard (39 and 40), and only the type
            /// word differs.
            /// </summary>
            public static string _41_Chaudiere_fioul_basse_temperature_1991_2015 = "41_Chaudiere_fioul_basse_temperature_1991_2015";
            public static string _42_Chaudiere_fioul_basse_temperature_apres_2015 = "42_Chaudiere_fioul_basse_temperature_apres_2015";
            public static string _43_Chaudiere_fioul_a_condensation_1996_2015 = "43_Chaudiere_fioul_a_condensation_1996_2015";
            public static string _44_Chaudiere_fioul_a_condensation_apres_2015 = "44_Chaudiere_fioul_a_condensation_apres_2015";
            /// <summary>
            /// Codes 45 to 57 cover gaz boilers: classique (45 to 47), standard (48 to 50),
            /// basse_temperature (51 to 53) and a_condensation (54 to 57). Only a_condensation has
            /// a band as early as 1981_1985.
            /// </summary>
            public static string _45_Chaudiere_gaz_classique_avant_1981 = "45_Chaudiere_gaz_classique_avant_1981";
            public static string _46_Chaudiere_gaz_classique_1981_1985 = "46_Chaudiere_gaz_classique_1981_1985";
            public static string _47_Chaudiere_gaz_classique_1986_1990 = "47_Chaudiere_gaz_classique_1986_1990";
            public static string _48_Chaudiere_gaz_standard_1991_2000 = "48_Chaudiere_gaz_standard_1991_2000";
            public static string _49_Chaudiere_gaz_standard_2001_2015 = "49_Chaudiere_gaz_standard_2001_2015";
            public static string _50_Chaudiere_gaz_standard_apres_2015 = "50_Chaudiere_gaz_standard_apres_2015";
            public static string _51_Chaudiere_gaz_basse_temperature_1991_2000 = "51_Chaudiere_gaz_basse_temperature_1991_2000";
            public static string _52_Chaudiere_gaz_basse_temperature_2001_2015 = "52_Chaudiere_gaz_basse_temperature_2001_2015";
            public static string _53_Chaudiere_gaz_basse_temperature_apres_2015 = "53_Chaudiere_gaz_basse_temperature_apres_2015";
            public static string _54_Chaudiere_gaz_a_condensation_1981_1985 = "54_Chaudiere_gaz_a_condensation_1981_1985";
            public static string _55_Chaudiere_gaz_a_condensation_1986_2000 = "55_Chaudiere_gaz_a_condensation_1986_2000";
            public static string _56_Chaudiere_gaz_a_condensation_2001_2015 = "56_Chaudiere_gaz_a_condensation_2001_2015";
            public static string _57_Chaudiere_gaz_a_condensation_apres_2015 = "57_Chaudiere_gaz_a_condensation_apres_2015";
            /// <summary>
            /// Codes 58 to 62 are Accumulateur gaz: classique in three bands split at 1990 and
            /// 2000, then a_condensation from 1996_2000.
            /// </summary>
            public static string _58_Accumulateur_gaz_classique_avant_1990 = "58_Accumulateur_gaz_classique_avant_1990";
            public static string _59_Accumulateur_gaz_classique_1990_2000 = "59_Accumulateur_gaz_classique_1990_2000";
            public static string _60_Accumulateur_gaz_classique_apres_2000 = "60_Accumulateur_gaz_classique_apres_2000";
            public static string _61_Accumulateur_gaz_a_condensation_1996_2000 = "61_Accumulateur_gaz_a_condensation_1996_2000";
            public static string _62_Accumulateur_gaz_a_condensation_apres_2000 = "62_Accumulateur_gaz_a_condensation_apres_2000";
            /// <summary>
            /// Codes 63 to 67 are instant-production Chauffe_eau gaz in five bands, from avant_1980
            /// to apres_2015.
            /// </summary>
            public static string _63_Chauffe_eau_gaz_a_production_instantanee_avant_1980 = "63_Chauffe_eau_gaz_a_production_instantanee_avant_1980";
            public static string _64_Chauffe_eau_gaz_a_production_instantanee_1981_1989 = "64_Chauffe_eau_gaz_a_production_instantanee_1981_1989";
            public static string _65_Chauffe_eau_gaz_a_production_instantanee_1990_2000 = "65_Chauffe_eau_gaz_a_production_instantanee_1990_2000";
            public static string _66_Chauffe_eau_gaz_a_production_instantanee_2001_2015 = "66_Chauffe_eau_gaz_a_production_instantanee_2001_2015";
            public static string _67_Chauffe_eau_gaz_a_production_instantanee_apres_2015 = "67_Chauffe_eau_gaz_a_production_instantanee_apres_2015";
            /// <summary>
            /// Codes 68 to 71 are electric storage tanks. Horizontal has a single code, and
            /// vertical has three codes by category, the first of which is Autres_ou_inconnue.
            /// </summary>
            public static string _68_Ballon_electrique_a_accumulation_horizontal = "68_Ballon_electrique_a_accumulation_horizontal";
            public static string _69_Ballon_electrique_a_accumulation_vertical_Autres_ou_inconnue = "69_Ballon_electrique_a_accumulation_vertical_Autres_ou_inconnue";
            public static string _70_Ballon_electrique_a_accumulation_vertical_Categorie_B_ou_2_etoiles = "70_Ballon_electrique_a_accumulation_vertical_Categorie_B_ou_2_etoiles";
            public static string _71_Ballon_electrique_a_accumulation_vertical_Categorie_C_ou_3_etoiles = "71_Ballon_electrique_a_accumulation_vertical_Categorie_C_ou_3_etoiles";
            /// <summary>
            /// Codes 72 and 73 differ only in non_isole versus isole. Codes 74 to 77 are per-energy
            /// multi_batiment systems whose labels say they are modelled as a reseau de chaleur.
            /// </summary>
            public static string _72_Reseau_de_chaleur_non_isole = "72_Reseau_de_chaleur_non_isole";
            public static string _73_Reseau_de_chaleur_isole = "73_Reseau_de_chaleur_isole";
            public static string _74_Chaudiere_s_bois_multi_batiment_modelisee_comme_un_reseau_de_chaleur = "74_Chaudiere_s_bois_multi_batiment_modelisee_comme_un_reseau_de_chaleur";
            public static string _75_Chaudiere_s_fioul_multi_batiment_modelisee_comme_un_reseau_de_chaleur = "75_Chaudiere_s_fioul_multi_batiment_modelisee_comme_un_reseau_de_chaleur";
            public static string _76_Chaudiere_s_gaz_multi_batiment_modelisee_comme_un_reseau_de_chaleur = "76_Chaudiere_s_gaz_multi_batiment_modelisee_comme_un_reseau_de_chaleur";
            public static string _77_Pompe_s_a_chaleur_multi_batiment_modelisee_comme_un_reseau_de_chaleur = "77_Pompe_s_a_chaleur_multi_batiment_modelisee_comme_un_reseau_de_chaleur";
            /// <summary>
            /// Codes 78 to 83 are the autre_systeme entries: four a_combustion codes by energy
            /// (gaz, fioul, bois, other fossil) and two thermodynamique codes (electrique, gaz).
            /// </summary>
            public static string _78_autre_systeme_a_combustion_gaz = "78_autre_systeme_a_combustion_gaz";
            public static string _79_autre_systeme_a_combustion_fioul = "79_autre_systeme_a_combustion_fioul";
            public static string _80_autre_systeme_a_combustion_bois = "80_autre_systeme_a_combustion_bois";
            public static string _81_autre_systeme_a_combustion_autres_energies_fossiles_charbon_petrole_etc = "81_autre_systeme_a_combustion_autres_energies_fossiles_charbon_petrole_etc";
            public static string _82_autre_systeme_thermodynamique_electrique = "82_autre_systeme_thermodynamique_electrique";
            public static string _83_autre_systeme_thermodynamique_gaz = "83_autre_systeme_thermodynamique_gaz";
            /// <summary>
            /// This value carries the spelling "abscence" in its own text, unlike the Absence value
            /// in enum_temp_distribution_ch_id. Text matched against it has to use this exact form.
            /// </summary>
            public static string _84_systeme_collectif_par_defaut_en_abscence_d_information_chaudiere_fioul_penalisante = "84_systeme_collectif_par_defaut_en_abscence_d_information_chaudiere_fioul_penalisante";
            /// <summary>
            /// Codes 85 to 91 repeat the seven buche bands, each at buche ordinal +70: 85
            /// avant_1978 pairs with 15, and 91 apres_2019 pairs with 21.
            /// </summary>
            public static string _85_Chaudiere_charbon_avant_1978 = "85_Chaudiere_charbon_avant_1978";
            public static string _86_Chaudiere_charbon_1978_1994 = "86_Chaudiere_charbon_1978_1994";
            public static string _87_Chaudiere_charbon_1995_2003 = "87_Chaudiere_charbon_1995_2003";
            public static string _88_Chaudiere_charbon_2004_2012 = "88_Chaudiere_charbon_2004_2012";
            public static string _89_Chaudiere_charbon_2013_2017 = "89_Chaudiere_charbon_2013_2017";
            public static string _90_Chaudiere_charbon_2018_2019 = "90_Chaudiere_charbon_2018_2019";
            public static string _91_Chaudiere_charbon_apres_2019 = "91_Chaudiere_charbon_apres_2019";
            /// <summary>
            /// Codes 92 to 114 mirror gaz codes 45 to 67, label for label, with gpl_propane_butane
            /// in place of gaz and the ordinal raised by 47. For example, 101 and 54 are both
            /// a_condensation_1981_1985.
            /// </summary>
            public static string _92_Chaudiere_gpl_propane_butane_classique_avant_1981 = "92_Chaudiere_gpl_propane_butane_classique_avant_1981";
            public static string _93_Chaudiere_gpl_propane_butane_classique_1981_1985 = "93_Chaudiere_gpl_propane_butane_classique_1981_1985";
            public static string _94_Chaudiere_gpl_propane_butane_classique_1986_1990 = "94_Chaudiere_gpl_propane_butane_classique_1986_1990";
            public static string _95_Chaudiere_gpl_propane_butane_standard_1991_2000 = "95_Chaudiere_gpl_propane_butane_standard_1991_2000";
            public static string _96_Chaudiere_gpl_propane_butane_standard_2001_2015 = "96_Chaudiere_gpl_propane_butane_standard_2001_2015";
            public static string _97_Chaudiere_gpl_propane_butane_standard_apres_2015 = "97_Chaudiere_gpl_propane_butane_standard_apres_2015";
            public static string _98_Chaudiere_gpl_propane_butane_basse_temperature_1991_2000 = "98_Chaudiere_gpl_propane_butane_basse_temperature_1991_2000";
            public static string _99_Chaudiere_gpl_propane_butane_basse_temperature_2001_2015 = "99_Chaudiere_gpl_propane_butane_basse_temperature_2001_2015";
            public static string _100_Chaudiere_gpl_propane_butane_basse_temperature_apres_2015 = "100_Chaudiere_gpl_propane_butane_basse_temperature_apres_2015";
            /// <summary>
            /// Codes 101 to 104 are the gpl a_condensation bands, paired with gaz codes 54 to 57.
            /// </summary>
            public static string _101_Chaudiere_gpl_propane_butane_a_condensation_1981_1985 = "101_Chaudiere_gpl_propane_butane_a_condensation_1981_1985";
            public static string _102_Chaudiere_gpl_propane_butane_a_condensation_1986_2000 = "102_Chaudiere_gpl_propane_butane_a_condensation_1986_2000";
            public static string _103_Chaudiere_gpl_propane_butane_a_condensation_2001_2015 = "103_Chaudiere_gpl_propane_butane_a_condensation_2001_2015";
            public static string _104_Chaudiere_gpl_propane_butane_a_condensation_apres_2015 = "104_Chaudiere_gpl_propane_butane_a_condensation_apres_2015";
            /// <summary>
            /// Codes 105 to 109 pair with Accumulateur gaz 58 to 62 under the same +47 offset, so
            /// 105 classique avant_1990 matches 58.
            /// </summary>
            public static string _105_Accumulateur_gpl_propane_butane_classique_avant_1990 = "105_Accumulateur_gpl_propane_butane_classique_avant_1990";
            public static string _106_Accumulateur_gpl_propane_butane_classique_1990_2000 = "106_Accumulateur_gpl_propane_butane_classique_1990_2000";
            public static string _107_Accumulateur_gpl_propane_butane_classique_apres_2000 = "107_Accumulateur_gpl_propane_butane_classique_apres_2000";
            public static string _108_Accumulateur_gpl_propane_butane_a_condensation_1996_2000 = "108_Accumulateur_gpl_propane_butane_a_condensation_1996_2000";
            public static string _109_Accumulateur_gpl_propane_butane_a_condensation_apres_2000 = "109_Accumulateur_gpl_propane_butane_a_condensation_apres_2000";
            /// <summary>
            /// Codes 110 to 114 pair with Chauffe_eau gaz 63 to 67, so 110 avant_1980 matches 63.
            /// </summary>
            public static string _110_Chauffe_eau_gpl_propane_butane_a_production_instantanee_avant_1980 = "110_Chauffe_eau_gpl_propane_butane_a_production_instantanee_avant_1980";
            public static string _111_Chauffe_eau_gpl_propane_butane_a_production_instantanee_1981_1989 = "111_Chauffe_eau_gpl_propane_butane_a_production_instantanee_1981_1989";
            public static string _112_Chauffe_eau_gpl_propane_butane_a_production_instantanee_1990_2000 = "112_Chauffe_eau_gpl_propane_butane_a_production_instantanee_1990_2000";
            public static string _113_Chauffe_eau_gpl_propane_butane_a_production_instantanee_2001_2015 = "113_Chauffe_eau_gpl_propane_butane_a_production_instantanee_2001_2015";
            public static string _114_Chauffe_eau_gpl_propane_butane_a_production_instantanee_apres_2015 = "114_Chauffe_eau_gpl_propane_butane_a_production_instantanee_apres_2015";
            /// <summary>
            /// Codes 115 and 116 mirror 13 and 14, with granules in place of buche and the same
            /// 2012 split.
            /// </summary>
            public static string _115_poele_a_bois_bouilleur_granules_installe_avant_2012 = "115_poele_a_bois_bouilleur_granules_installe_avant_2012";
            public static string _116_poele_a_bois_bouilleur_granules_installe_a_partir_de_2012 = "116_poele_a_bois_bouilleur_granules_installe_a_partir_de_2012";
            /// <summary>
            /// Codes 117 and 118 are electric entries with no period band in their labels.
            /// </summary>
            public static string _117_chauffe_eau_electrique_instantane = "117_chauffe_eau_electrique_instantane";
            public static string _118_Chaudiere_electrique = "118_Chaudiere_electrique";
            /// <summary>
            /// Code 119 covers an unlisted or unknown network and is kept apart from 72 and 73,
            /// which are split by isolation.
            /// </summary>
            public static string _119_reseau_de_chaleur_non_repertorie_ou_inconnu = "119_reseau_de_chaleur_non_repertorie_ou_inconnu";
            /// <summary>
            /// Codes 120 to 133 each consist of the prefix
            /// "pompe_a_chaleur_hybride_partie_chaudiere_" followed by the label of an earlier
            /// code. The tail of 120 equals the label of 56, and the tail of 121 equals the label
            /// of 57. The ordinals differ, so the full strings never match those earlier codes.
            /// </summary>
            public static string _120_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_gaz_a_condensation_2001_2015 = "120_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_gaz_a_condensation_2001_2015";
            public static string _121_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_gaz_a_condensation_apres_2015 = "121_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_gaz_a_condensation_apres_2015";
            /// <summary>
            /// The tails of 122 and 123 repeat fioul a_condensation codes 43 and 44.
            /// </summary>
            public static string _122_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_fioul_a_condensation_1996_2015 = "122_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_fioul_a_condensation_1996_2015";
            public static string _123_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_fioul_a_condensation_apres_2015 = "123_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_fioul_a_condensation_apres_2015";
            /// <summary>
            /// The tails of 124 and 125 repeat granules codes 33 and 34, with the single 2013_2019
            /// band.
            /// </summary>
            public static string _124_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_granules_2013_2019 = "124_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_granules_2013_2019";
            public static string _125_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_granules_apres_2019 = "125_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_granules_apres_2019";
            /// <summary>
            /// The tails of 126 to 128 repeat buche codes 19 to 21, so here buche keeps its
            /// separate 2013_2017 and 2018_2019 bands.
            /// </summary>
            public static string _126_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_buche_2013_2017 = "126_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_buche_2013_2017";
            public static string _127_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_buche_2018_2019 = "127_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_buche_2018_2019";
            public static string _128_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_buche_apres_2019 = "128_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_buche_apres_2019";
            /// <summary>
            /// The tails of 129 to 131 repeat plaquette codes 26 to 28.
            /// </summary>
            public static string _129_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_plaquette_2013_2017 = "129_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_plaquette_2013_2017";
            public static string _130_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_plaquette_2018_2019 = "130_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_plaquette_2018_2019";
            public static string _131_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_plaquette_apres_2019 = "131_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_plaquette_apres_2019";
            /// <summary>
            /// The tails of 132 and 133 repeat gpl a_condensation codes 103 and 104, which in turn
            /// mirror gaz codes 56 and 57 at +47.
            /// </summary>
            public static string _132_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_gpl_propane_butane_a_condensation_2001_2015 = "132_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_gpl_propane_butane_a_condensation_2001_2015";
            public static string _133_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_gpl_propane_butane_a_condensation_apres_2015 = "133_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_gpl_propane_butane_a_condensation_apres_2015";

        }

        #endregion

    }
}
