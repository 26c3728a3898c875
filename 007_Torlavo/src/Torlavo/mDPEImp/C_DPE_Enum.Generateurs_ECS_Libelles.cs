/*
 * Holds the display labels for the choice lists of domestic hot water (ECS) generators, network
 * looping, storage, thermodynamic installation period and renewable production, with one nested
 * class per list. Each entry is a public static string whose text starts with the entry's number,
 * then a dot, then a French description; that number repeats the number at the start of the field
 * name. Within each class the numbers run from 1 with no gaps. The fields are not const, so they
 * cannot be used as switch case labels and have to be compared by value. Comparisons must use the
 * field itself rather than retyped text, because accents and spellings vary from one entry to the
 * next.
 */
using System;

namespace Torlavo.mDPEImp
{
    public partial class C_DPE_Enum : C_DPE_Enum_Perso
    {
        /// <summary>
        /// Appellation des générateurs 
        /// </summary>
        public partial class enum_type_generateur_ecs_id
        {
            /// <summary>
            /// Entries 1 to 9 are three air sources (ambient air in an unheated room, outside air,
            /// extracted air), each with three installation periods in the same order: before 2010,
            /// 2010-2014, after 2014. Within the block the period index is ((n - 1) mod 3) + 1; for
            /// example, 8 gives (7 mod 3) + 1 = 2, which is 2010-2014. These periods cover the same
            /// years as the three labels of enum_periode_installation_ecs_thermo_id, since "après
            /// 2014" and "A partir de 2015" start at the same year.
            /// </summary>
            public static string _1_CET_sur_air_ambiant_sur_local_non_chauffe_avant_2010 = "1.CET sur air ambiant sur local non chauffé avant 2010";
            public static string _2_CET_sur_air_ambiant_sur_local_non_chauffe_2010_2014 = "2.CET sur air ambiant sur local non chauffé 2010-2014";
            public static string _3_CET_sur_air_ambiant_sur_local_non_chauffe_apres_2014 = "3.CET sur air ambiant sur local non chauffé après 2014";
            public static string _4_CET_sur_air_exterieur_avant_2010 = "4.CET sur air extérieur avant 2010";
            public static string _5_CET_sur_air_exterieur_2010_2014 = "5.CET sur air extérieur 2010-2014";
            public static string _6_CET_sur_air_exterieur_apres_2014 = "6.CET sur air extérieur après 2014";
            public static string _7_CET_sur_air_extrait_avant_2010 = "7.CET sur air extrait avant 2010";
            public static string _8_CET_sur_air_extrait_2010_2014 = "8.CET sur air extrait 2010-2014";
            public static string _9_CET_sur_air_extrait_apres_2014 = "9.CET sur air extrait après 2014";
            /// <summary>
            /// Entries 10 to 12 use the same three periods as the CET block, so period k of
            /// enum_periode_installation_ecs_thermo_id corresponds to entry 9 + k; for example,
            /// period 3 (from 2015) gives 12.
            /// </summary>
            public static string _10_PAC_double_service_avant_2010 = "10.PAC double service avant 2010";
            public static string _11_PAC_double_service_2010_2014 = "11.PAC double service 2010-2014";
            public static string _12_PAC_double_service_apres_2014 = "12.PAC double service après 2014";
            /// <summary>
            /// The split year 2012 belongs to entry 14, because 13 says "avant 2012" and 14 says "à
            /// partir de 2012". The pellet stoves at 115 and 116 use the same split.
            /// </summary>
            public static string _13_poele_a_bois_bouilleur_buche_installe_avant_2012 = "13.poele à bois bouilleur buche installé avant 2012";
            public static string _14_poele_a_bois_bouilleur_buche_installe_a_partir_de_2012 = "14.poele à bois bouilleur buche installé à partir de 2012"; 
            /// <summary>
            /// Entries 15 to 21 are log wood boilers over seven periods. The wood chip boilers (22
            /// to 28) and the coal boilers (85 to 91) repeat exactly these periods in the same
            /// order, so the same period sits 7 entries later for wood chip and 70 entries later
            /// for coal; for example, 2004-2012 is 18, 25 and 88.
            /// </summary>
            public static string _15_Chaudiere_bois_buche_avant_1978 = "15.Chaudière bois buche avant 1978";
            public static string _16_Chaudiere_bois_buche_1978_1994 = "16.Chaudière bois buche 1978-1994";
            public static string _17_Chaudiere_bois_buche_1995_2003 = "17.Chaudière bois buche 1995-2003";
            public static string _18_Chaudiere_bois_buche_2004_2012 = "18.Chaudière bois buche 2004-2012";
            public static string _19_Chaudiere_bois_buche_2013_2017 = "19.Chaudière bois buche 2013-2017";
            public static string _20_Chaudiere_bois_buche_2018_2019 = "20.Chaudière bois buche 2018-2019";
            public static string _21_Chaudiere_bois_buche_apres_2019 = "21.Chaudière bois buche après 2019";
            public static string _22_Chaudiere_bois_plaquette_avant_1978 = "22.Chaudière bois plaquette avant 1978";
            public static string _23_Chaudiere_bois_plaquette_1978_1994 = "23.Chaudière bois plaquette 1978-1994";
            public static string _24_Chaudiere_bois_plaquette_1995_2003 = "24.Chaudière bois plaquette 1995-2003";
            public static string _25_Chaudiere_bois_plaquette_2004_2012 = "25.Chaudière bois plaquette 2004-2012";
            public static string _26_Chaudiere_bois_plaquette_2013_2017 = "26.Chaudière bois plaquette 2013-2017";
            public static string _27_Chaudiere_bois_plaquette_2018_2019 = "27.Chaudière bois plaquette 2018-2019";
            public static string _28_Chaudiere_bois_plaquette_apres_2019 = "28.Chaudière bois plaquette après 2019";
            /// <summary>
            /// The pellet boilers have only six periods, because 2013-2019 is a single entry rather
            /// than the 2013-2017 and 2018-2019 pair used for logs and chips. The offset from the
            /// log block therefore changes partway: 32 matches 18 (offset 14), 33 covers both 19
            /// and 20, and 34 matches 21 (offset 13).
            /// </summary>
            public static string _29_Chaudiere_bois_granules_avant_1978 = "29.Chaudière bois granules avant 1978";
            public static string _30_Chaudiere_bois_granules_1978_1994 = "30.Chaudière bois granules 1978-1994";
            public static string _31_Chaudiere_bois_granules_1995_2003 = "31.Chaudière bois granules 1995-2003";
            public static string _32_Chaudiere_bois_granules_2004_2012 = "32.Chaudière bois granules 2004-2012";
            public static string _33_Chaudiere_bois_granules_2013_2019 = "33.Chaudière bois granules 2013-2019";
            public static string _34_Chaudiere_bois_granules_apres_2019 = "34.Chaudière bois granules après 2019";
            /// <summary>
            /// Entries 35 to 44 are oil boilers. The classic type ends at 1990, while the standard,
            /// low-temperature and condensing types each have one period ending in 2015 and one
            /// after 2015. The condensing range starts in 1996 rather than 1991, so the 1991-1995
            /// years have a condensing entry only for the standard and low-temperature types.
            /// </summary>
            public static string _35_Chaudiere_fioul_classique_avant_1970 = "35.Chaudière fioul classique avant 1970";
            public static string _36_Chaudiere_fioul_classique_1970_1975 = "36.Chaudière fioul classique 1970-1975";
            public static string _37_Chaudiere_fioul_classique_1976_1980 = "37.Chaudière fioul classique 1976-1980";
            public static string _38_Chaudiere_fioul_classique_1981_1990 = "38.Chaudière fioul classique 1981-1990";
            public static string _39_Chaudiere_fioul_standard_1991_2015 = "39.Chaudière fioul standard 1991-2015";
            public static string _40_Chaudiere_fioul_standard_apres_2015 = "40.Chaudière fioul standard après 2015";
            public static string _41_Chaudiere_fioul_basse_temperature_1991_2015 = "41.Chaudière fioul basse température 1991-2015";
            public static string _42_Chaudiere_fioul_basse_temperature_apres_2015 = "42.Chaudière fioul basse température après 2015";
            public static string _43_Chaudiere_fioul_a_condensation_1996_2015 = "43.Chaudière fioul à condensation 1996-2015";
            public static string _44_Chaudiere_fioul_a_condensation_apres_2015 = "44.Chaudière fioul à condensation après 2015";
            /// <summary>
            /// Entries 45 to 57 are gas boilers of four kinds: classic, standard, low-temperature
            /// and condensing. The LPG block 92 to 104 repeats the same kinds and periods in the
            /// same order, so each LPG entry is the gas entry plus 47; for example, condensing
            /// 2001-2015 is 56 for gas and 103 for LPG.
            /// </summary>
            public static string _45_Chaudiere_gaz_classique_avant_1981 = "45.Chaudière gaz classique avant 1981";
            public static string _46_Chaudiere_gaz_classique_1981_1985 = "46.Chaudière gaz classique 1981-1985";
            public static string _47_Chaudiere_gaz_classique_1986_1990 = "47.Chaudière gaz classique 1986-1990";
            public static string _48_Chaudiere_gaz_standard_1991_2000 = "48.Chaudière gaz standard 1991-2000";
            public static string _49_Chaudiere_gaz_standard_2001_2015 = "49.Chaudière gaz standard 2001-2015";
            public static string _50_Chaudiere_gaz_standard_apres_2015 = "50.Chaudière gaz standard après 2015";
            public static string _51_Chaudiere_gaz_basse_temperature_1991_2000 = "51.Chaudière gaz basse température 1991-2000";
            public static string _52_Chaudiere_gaz_basse_temperature_2001_2015 = "52.Chaudière gaz basse température 2001-2015";
            public static string _53_Chaudiere_gaz_basse_temperature_apres_2015 = "53.Chaudière gaz basse température après 2015";
            public static string _54_Chaudiere_gaz_a_condensation_1981_1985 = "54.Chaudière gaz à condensation 1981-1985";
            public static string _55_Chaudiere_gaz_a_condensation_1986_2000 = "55.Chaudière gaz à condensation 1986-2000";
            public static string _56_Chaudiere_gaz_a_condensation_2001_2015 = "56.Chaudière gaz à condensation 2001-2015";
            public static string _57_Chaudiere_gaz_a_condensation_apres_2015 = "57.Chaudière gaz à condensation après 2015";
            /// <summary>
            /// Entries 58 to 62 are gas storage heaters and map to the LPG entries 105 to 109 with
            /// the same offset of 47. Entry 62 writes "apres" without an accent while 109 writes
            /// "après", so the two labels differ by more than the fuel name.
            /// </summary>
            public static string _58_Accumulateur_gaz_classique_avant_1990 = "58.Accumulateur gaz classique avant 1990";
            public static string _59_Accumulateur_gaz_classique_1990_2000 = "59.Accumulateur gaz classique 1990-2000";
            public static string _60_Accumulateur_gaz_classique_apres_2000 = "60.Accumulateur gaz classique après 2000";
            public static string _61_Accumulateur_gaz_a_condensation_1996_2000 = "61.Accumulateur gaz à condensation 1996-2000";
            public static string _62_Accumulateur_gaz_a_condensation_apres_2000 = "62.Accumulateur gaz à condensation apres 2000";
            /// <summary>
            /// Entries 63 to 67 are instantaneous gas water heaters and map to 110 to 114 with the
            /// offset of 47. The first period says "avant 1980" and the next one starts at 1981.
            /// Entry 67 also uses "apres" without an accent.
            /// </summary>
            public static string _63_Chauffe_eau_gaz_a_production_instantanee_avant_1980 = "63.Chauffe eau gaz à production instantanée avant 1980";
            public static string _64_Chauffe_eau_gaz_a_production_instantanee_1981_1989 = "64.Chauffe eau gaz à production instantanée 1981-1989";
            public static string _65_Chauffe_eau_gaz_a_production_instantanee_1990_2000 = "65.Chauffe eau gaz à production instantanée 1990-2000";
            public static string _66_Chauffe_eau_gaz_a_production_instantanee_2001_2015 = "66.Chauffe eau gaz à production instantanée 2001-2015";
            public static string _67_Chauffe_eau_gaz_a_production_instantanee_apres_2015 = "67.Chauffe eau gaz à production instantanée apres 2015";
            /// <summary>
            /// Entries 68 to 71 are electric storage tanks, split by orientation and then, for
            /// vertical tanks, by category (other or unknown, B or 2 stars, C or 3 stars). These
            /// entries carry no installation period.
            /// </summary>
            public static string _68_Ballon_electrique_a_accumulation_horizontal = "68.Ballon électrique à accumulation horizontal";
            public static string _69_Ballon_electrique_a_accumulation_vertical_Autres_ou_inconnue = "69.Ballon électrique à accumulation vertical Autres ou inconnue";
            public static string _70_Ballon_electrique_a_accumulation_vertical_Categorie_B_ou_2_etoiles = "70.Ballon électrique à accumulation vertical Catégorie B ou 2 étoiles";
            public static string _71_Ballon_electrique_a_accumulation_vertical_Categorie_C_ou_3_etoiles = "71.Ballon électrique à accumulation vertical Catégorie C ou 3 étoiles";
            /// <summary>
            /// Entries 72 and 73 split heat networks by insulation, and 119 is the entry for a
            /// network that is not listed or is unknown. Entries 74 to 77 are multi-building wood,
            /// oil, gas or heat pump installations that are described as modelled as a heat
            /// network.
            /// </summary>
            public static string _72_Reseau_de_chaleur_non_isole = "72.Réseau de chaleur non isolé";
            public static string _73_Reseau_de_chaleur_isole = "73.Réseau de chaleur isolé";
            public static string _74_Chaudiere_s_bois_multi_batiment_modelisee_comme_un_reseau_de_chaleur = "74.Chaudière(s) bois multi-bâtiment modélisée comme un réseau de chaleur";
            public static string _75_Chaudiere_s_fioul_multi_batiment_modelisee_comme_un_reseau_de_chaleur = "75.Chaudière(s) fioul multi-bâtiment modélisée comme un réseau de chaleur";
            public static string _76_Chaudiere_s_gaz_multi_batiment_modelisee_comme_un_reseau_de_chaleur = "76.Chaudière(s) gaz multi-bâtiment modélisée comme un réseau de chaleur";
            public static string _77_Pompe_s_a_chaleur_multi_batiment_modelisee_comme_un_reseau_de_chaleur = "77.Pompe(s) à chaleur multi-bâtiment modélisée comme un réseau de chaleur";
            /// <summary>
            /// Entries 78 to 83 are the "autre systeme" fallbacks by energy: four combustion
            /// entries (gas, oil, wood, other fossil fuels) and two thermodynamic entries
            /// (electric, gas). Their labels drop the accents in "systeme" and "a combustion".
            /// </summary>
            public static string _78_autre_systeme_a_combustion_gaz = "78.autre systeme a combustion gaz";
            public static string _79_autre_systeme_a_combustion_fioul = "79.autre systeme a combustion fioul";
            public static string _80_autre_systeme_a_combustion_bois = "80.autre systeme a combustion bois";
            public static string _81_autre_systeme_a_combustion_autres_energies_fossiles_charbon_petrole_etc = "81.autre systeme a combustion autres énergies fossiles charbon pétrole etc";
            public static string _82_autre_systeme_thermodynamique_electrique = "82.autre systeme thermodynamique électrique";
            public static string _83_autre_systeme_thermodynamique_gaz = "83.autre systeme thermodynamique gaz";
            /// <summary>
            /// Entry 84 is described as the default collective system used when information is
            /// missing, treated as a penalising oil boiler. Its label keeps the spelling "abscence"
            /// used in the field name.
            /// </summary>
            public static string _84_systeme_collectif_par_defaut_en_abscence_d_information_chaudiere_fioul_penalisante = "84.systeme collectif par défaut en abscence d'information chaudière fioul pénalisante";
            /// <summary>
            /// The coal boilers mirror the log wood periods at an offset of 70; for example, 91
            /// corresponds to 21. Entry 91 writes "apres" without an accent, unlike 21.
            /// </summary>
            public static string _85_Chaudiere_charbon_avant_1978 = "85.Chaudière charbon avant 1978";
            public static string _86_Chaudiere_charbon_1978_1994 = "86.Chaudière charbon 1978-1994";
            public static string _87_Chaudiere_charbon_1995_2003 = "87.Chaudière charbon 1995-2003";
            public static string _88_Chaudiere_charbon_2004_2012 = "88.Chaudière charbon 2004-2012";
            public static string _89_Chaudiere_charbon_2013_2017 = "89.Chaudière charbon 2013-2017";
            public static string _90_Chaudiere_charbon_2018_2019 = "90.Chaudière charbon 2018-2019";
            public static string _91_Chaudiere_charbon_apres_2019 = "91.Chaudière charbon apres 2019";
            /// <summary>
            /// In the labels of 92 to 114, the fuel is written "gpl/propane butane" with a slash,
            /// while the field names use underscores, so the label cannot be rebuilt from the field
            /// name.
            /// </summary>
            public static string _92_Chaudiere_gpl_propane_butane_classique_avant_1981 = "92.Chaudière gpl/propane butane classique avant 1981";
            public static string _93_Chaudiere_gpl_propane_butane_classique_1981_1985 = "93.Chaudière gpl/propane butane classique 1981-1985";
            public static string _94_Chaudiere_gpl_propane_butane_classique_1986_1990 = "94.Chaudière gpl/propane butane classique 1986-1990";
            public static string _95_Chaudiere_gpl_propane_butane_standard_1991_2000 = "95.Chaudière gpl/propane butane standard 1991-2000";
            public static string _96_Chaudiere_gpl_propane_butane_standard_2001_2015 = "96.Chaudière gpl/propane butane standard 2001-2015";
            public static string _97_Chaudiere_gpl_propane_butane_standard_apres_2015 = "97.Chaudière gpl/propane butane standard après 2015";
            public static string _98_Chaudiere_gpl_propane_butane_basse_temperature_1991_2000 = "98.Chaudière gpl/propane butane basse température 1991-2000";
            public static string _99_Chaudiere_gpl_propane_butane_basse_temperature_2001_2015 = "99.Chaudière gpl/propane butane basse température 2001-2015";
            public static string _100_Chaudiere_gpl_propane_butane_basse_temperature_apres_2015 = "100.Chaudière gpl/propane butane basse température après 2015";
            public static string _101_Chaudiere_gpl_propane_butane_a_condensation_1981_1985 = "101.Chaudière gpl/propane butane à condensation 1981-1985";
            public static string _102_Chaudiere_gpl_propane_butane_a_condensation_1986_2000 = "102.Chaudière gpl/propane butane à condensation 1986-2000";
            public static string _103_Chaudiere_gpl_propane_butane_a_condensation_2001_2015 = "103.Chaudière gpl/propane butane à condensation 2001-2015";
            public static string _104_Chaudiere_gpl_propane_butane_a_condensation_apres_2015 = "104.Chaudière gpl/propane butane à condensation après 2015";
            public static string _105_Accumulateur_gpl_propane_butane_classique_avant_1990 = "105.Accumulateur gpl/propane butane classique avant 1990";
            public static string _106_Accumulateur_gpl_propane_butane_classique_1990_2000 = "106.Accumulateur gpl/propane butane classique 1990-2000";
            public static string _107_Accumulateur_gpl_propane_butane_classique_apres_2000 = "107.Accumulateur gpl/propane butane classique après 2000";
            public static string _108_Accumulateur_gpl_propane_butane_a_condensation_1996_2000 = "108.Accumulateur gpl/propane butane à condensation 1996-2000";
            public static string _109_Accumulateur_gpl_propane_butane_a_condensation_apres_2000 = "109.Accumulateur gpl/propane butane à condensation après 2000";
            public static string _110_Chauffe_eau_gpl_propane_butane_a_production_instantanee_avant_1980 = "110.Chauffe eau gpl/propane butane à production instantanée avant 1980";
            public static string _111_Chauffe_eau_gpl_propane_butane_a_production_instantanee_1981_1989 = "111.Chauffe eau gpl/propane butane à production instantanée 1981-1989";
            public static string _112_Chauffe_eau_gpl_propane_butane_a_production_instantanee_1990_2000 = "112.Chauffe eau gpl/propane butane à production instantanée 1990-2000";
            public static string _113_Chauffe_eau_gpl_propane_butane_a_production_instantanee_2001_2015 = "113.Chauffe eau gpl/propane butane à production instantanée 2001-2015";
            public static string _114_Chauffe_eau_gpl_propane_butane_a_production_instantanee_apres_2015 = "114.Chauffe eau gpl/propane butane à production instantanée après 2015";
            /// <summary>
            /// The pellet stoves with a boiler use the same 2012 split as the log stoves 13 and 14.
            /// Their labels write "granulés" with an accent, whereas the pellet boiler entries 29
            /// to 34 write "granules".
            /// </summary>
            public static string _115_poele_a_bois_bouilleur_granules_installe_avant_2012 = "115.poele à bois bouilleur granulés installé avant 2012";
            public static string _116_poele_a_bois_bouilleur_granules_installe_a_partir_de_2012 = "116.poele à bois bouilleur granulés installé à partir de 2012";
            /// <summary>
            /// Entries 117 and 118 are electric generators with no period. Entry 118 writes
            /// "Chaudiere electrique" without accents.
            /// </summary>
            public static string _117_chauffe_eau_electrique_instantane = "117.chauffe eau électrique instantané";
            public static string _118_Chaudiere_electrique = "118.Chaudiere electrique";
            public static string _119_reseau_de_chaleur_non_repertorie_ou_inconnu = "119.reseau de chaleur non repertorié ou inconnu";
            /// <summary>
            /// Each label from 120 to 133 is "pompe à chaleur hybride partie chaudière : " followed
            /// by a boiler description, covering only the recent periods. The pairs are 120-121 for
            /// 56-57, 122-123 for 43-44, 124-125 for 33-34, 126-128 for 19-21, 129-131 for 26-28
            /// and 132-133 for 103-104. Because some of these labels add accents ("bûche",
            /// "granulés") that the base entries lack, a hybrid label is not simply this prefix
            /// plus the base boiler's text.
            /// </summary>
            public static string _120_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_gaz_a_condensation_2001_2015 = "120.pompe à chaleur hybride partie chaudière : Chaudière gaz à condensation 2001-2015";
            public static string _121_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_gaz_a_condensation_apres_2015 = "121.pompe à chaleur hybride partie chaudière : Chaudière gaz à condensation après 2015";
            public static string _122_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_fioul_a_condensation_1996_2015 = "122.pompe à chaleur hybride partie chaudière : Chaudière fioul à condensation 1996-2015";
            public static string _123_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_fioul_a_condensation_apres_2015 = "123.pompe à chaleur hybride partie chaudière : Chaudière fioul à condensation après 2015";
            public static string _124_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_granules_2013_2019 = "124.pompe à chaleur hybride partie chaudière : Chaudière bois granulés 2013-2019";
            public static string _125_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_granules_apres_2019 = "125.pompe à chaleur hybride partie chaudière : Chaudière bois granulés après 2019";
            public static string _126_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_buche_2013_2017 = "126.pompe à chaleur hybride partie chaudière : Chaudière bois bûche 2013-2017";
            public static string _127_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_buche_2018_2019 = "127.pompe à chaleur hybride partie chaudière : Chaudière bois bûche 2018-2019";
            public static string _128_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_buche_apres_2019 = "128.pompe à chaleur hybride partie chaudière : Chaudière bois bûche après 2019";
            public static string _129_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_plaquette_2013_2017 = "129.pompe à chaleur hybride partie chaudière : Chaudière bois plaquette 2013-2017";
            public static string _130_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_plaquette_2018_2019 = "130.pompe à chaleur hybride partie chaudière : Chaudière bois plaquette 2018-2019";
            public static string _131_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_plaquette_apres_2019 = "131.pompe à chaleur hybride partie chaudière : Chaudière bois plaquette après 2019";
            public static string _132_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_gpl_propane_butane_a_condensation_2001_2015 = "132.pompe à chaleur hybride partie chaudière : Chaudière gpl/propane butane à condensation 2001-2015";
            public static string _133_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_gpl_propane_butane_a_condensation_apres_2015 = "133.pompe à chaleur hybride partie chaudière : Chaudière gpl/propane butane à condensation après 2015";
        }

        /// <summary>
        /// Appellation des bouclages de réseaux ECS
        /// </summary>
        public class enum_bouclage_reseau_ecs_id
        {
            /// <summary>
            /// The three looping options cover a network with no loop, a looped network, and a
            /// network fitted with trace heating; the labels give no further ordering rule.
            /// </summary>
            public static string _1_reseau_d_ECS_non_boucle = "1.réseau d'ECS non bouclé";
            public static string _2_reseau_d_ECS_boucle = "2.réseau d'ECS bouclé";
            public static string _3_reseau_d_ECS_avec_presence_d_un_traceur_chauffant = "3.réseau d'ECS avec présence d'un traceur chauffant";
        }

        /// <summary>
        /// Type de stockage ecs
        /// </summary>
        public class enum_type_stockage_ecs_id
        {
            /// <summary>
            /// The field for entry 1 is spelled "abscence" while its label says "absence", so
            /// searching for the label text by the field name's spelling will not find it. Entry 1
            /// is the only option without storage, described as instantaneous production.
            /// </summary>
            public static string _1_abscence_de_stockage_d_ECS_production_instantanee = "1.absence de stockage d'ECS (production instantanée)";
            public static string _2_stockage_independant_de_la_production = "2.stockage indépendant de la production";
            public static string _3_stockage_integre_a_la_production = "3.stockage intégré à la production";
        }

        /// <summary>
        /// Période d'installation thermodynamique ECS
        /// </summary>
        public class enum_periode_installation_ecs_thermo_id
        {
            /// <summary>
            /// These boundaries match the CET and dual-service heat pump entries: an installation
            /// in 2014 falls in 2 ("2010-2014") and one in 2015 falls in 3. The label for 3 writes
            /// "A partir" without an accent.
            /// </summary>
            public static string _1_Avant_2010 = "1.Avant 2010";
            public static string _2_2010_2014 = "2.2010-2014";
            public static string _3_A_partir_de_2015 = "3.A partir de 2015";
        }

        public partial class enum_type_enr_id
        {
            /// <summary>
            /// The numbers follow a sum pattern: photovoltaic is 1, wind is 2 and cogeneration is
            /// 4, and every combined entry is the sum of its parts (3 = 1 + 2, 5 = 1 + 4, 6 = 2 +
            /// 4, 7 = 1 + 2 + 4). Each number can therefore be read as bits; for example, 6 has the
            /// bits for 2 and 4 set (wind and cogeneration) and the bit for 1 clear (no
            /// photovoltaic).
            /// </summary>
            public static string _1_Solaire_Photovoltaique="1.Solaire Photovoltaique";
            public static string _2_Eolien = "2.Eolien";
            public static string _3_Solaire_Photovoltaique_Eolien = "3.Solaire Photovoltaique + Eolien";
            public static string _4_Cogeneration = "4.Cogeneration";
            public static string _5_Solaire_photovoltaique_Cogeneration = "5.Solaire photovoltaique + Cogeneration";
            public static string _6_Eolien_Cogeneration = "6.Eolien + Cogeneration";
            /// <summary>
            /// Entry 7 is the only one that combines all three sources, and it is the highest
            /// number in this list.
            /// </summary>
            public static string _7_Solaire_photovoltaique_Eolien_Cogeneration = "7.Solaire photovoltaique + Eolien + Cogeneration";          
        }
    }
}
