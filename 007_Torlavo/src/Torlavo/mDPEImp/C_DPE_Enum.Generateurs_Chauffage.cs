/*
 * Defines a table of named string codes for heating generator types, held as public static
 * readonly fields of the nested class enum_type_generateur_ch_id inside the partial class
 * C_DPE_Enum. There is no behaviour here: a caller gets a code simply by reading the field it
 * needs. The field names run from _1_ to _170_ and group the entries by generator kind and by
 * installation or label period. The string values do not follow that order. Because both classes
 * are partial, other files can add members to the same types.
 */
using RalsaLin.Word;
using System.Windows.Forms;
using Torlavo.mLog;
using System.Net.Http;
using System.Xml.Serialization;
using Newtonsoft.Json;
using System.Security.Policy;

namespace Torlavo.mDPEImp
{
    public partial class C_DPE_Enum : C_DPE_Enum_Perso
    {
        public partial class enum_type_generateur_ch_id
        {
            /// <summary>
            /// Every field is static readonly rather than const. Its value is fixed once the type
            /// initializes, but it is not a compile-time constant, so it cannot be a switch case
            /// label or attribute argument. Compare with == or string.Equals, which compare by
            /// content. The number in a field name is not its value: _1_ holds "15138", not "1".
            /// </summary>
            public static readonly string _1_PAC_air_air_installee_avant_2008 = "15138";
            public static readonly string _2_PAC_air_air_installee_entre_2008_et_2014 = "21742";
            public static readonly string _3_PAC_air_air_installee_a_partir_de_2015 = "21748";
            public static readonly string _4_PAC_air_eau_installee_avant_2008 = "21754";
            public static readonly string _5_PAC_air_eau_installee_entre_2008_et_2014 = "21760";
            public static readonly string _6_PAC_air_eau_installee_entre_2015_et_2016 = "21766";
            public static readonly string _7_PAC_air_eau_installee_apres_2017 = "21772";
            public static readonly string _8_PAC_eau_eau_installee_avant_2008 = "21778";
            public static readonly string _9_PAC_eau_eau_installee_entre_2008_et_2014 = "21784";
            public static readonly string _10_PAC_eau_eau_installee_entre_2015_et_2016 = "21790";
            /// <summary>
            /// _11_ holds "768142" while _10_ holds "21790", so the values follow no order tied to
            /// the name index. Sorting or comparing them numerically says nothing about generator
            /// kind or age.
            /// </summary>
            public static readonly string _11_PAC_eau_eau_installee_apres_2017 = "768142";
            /// <summary>
            /// _12_ to _19_ repeat the four-period split of _4_ to _11_ for the eau_glycolee_eau
            /// and geothermique kinds. Each kind keeps its own values, so a code for one kind never
            /// matches another.
            /// </summary>
            public static readonly string _12_PAC_eau_glycolee_eau_installee_avant_2008 = "483606";
            public static readonly string _13_PAC_eau_glycolee_eau_installee_entre_2008_et_2014 = "969842";
            public static readonly string _14_PAC_eau_glycolee_eau_installee_entre_2015_et_2016 = "969850";
            public static readonly string _15_PAC_eau_glycolee_eau_installee_apres_2017 = "969858";
            public static readonly string _16_PAC_geothermique_installee_avant_2008 = "969866";
            public static readonly string _17_PAC_geothermique_installee_entre_2008_et_2014 = "978818";
            public static readonly string _18_PAC_geothermique_installee_entre_2015_et_2016 = "978826";
            public static readonly string _19_PAC_geothermique_installee_apres_2017 = "978834";
            /// <summary>
            /// _20_ to _43_ form a grid of four appliance kinds (Cuisiniere, Foyer_ferme,
            /// Poele_buche, insert) across period and flamme_verte label bands. Picking one needs
            /// both the installation period and the label status. For example, a Poele_buche from
            /// 2010 with the label falls under _38_, value "978946".
            /// </summary>
            public static readonly string _20_Cuisiniere_installe_avant_1990 = "372400";
            public static readonly string _21_Foyer_ferme_installe_avant_1990 = "978842";
            public static readonly string _22_Poele_buche_installe_avant_1990 = "123742";
            public static readonly string _23_insert_installe_avant_1990 = "978850";
            public static readonly string _24_Cuisiniere_installe_entre_1990_et_2004 = "978858";
            public static readonly string _25_Foyer_ferme_installe_entre_1990_et_2004 = "87736";
            public static readonly string _26_Poele_buche_installe_entre_1990_et_2004 = "978866";
            public static readonly string _27_insert_installe_entre_1990_et_2004 = "978874";
            public static readonly string _28_Cuisiniere_installe_a_partir_de_2005_sans_label_flamme_verte = "978882";
            public static readonly string _29_Foyer_ferme_installe_a_partir_de_2005_sans_label_flamme_verte = "978890";
            public static readonly string _30_Poele_buche_installe_a_partir_de_2005_sans_label_flamme_verte = "978898";
            public static readonly string _31_insert_installe_a_partir_de_2005_sans_label_flamme_verte = "978906";
            public static readonly string _32_Cuisiniere_installe_installe_de_2005_a_2006_avec_label_flamme_verte = "342416";
            public static readonly string _33_Foyer_ferme_installe_installe_de_2005_a_2006_avec_label_flamme_verte = "342424";
            public static readonly string _34_Poele_buche_installe_installe_de_2005_a_2006_avec_label_flamme_verte = "978914";
            public static readonly string _35_insert_installe_installe_de_2005_a_2006_avec_label_flamme_verte = "978922";
            public static readonly string _36_Cuisiniere_installe_installe_de_2007_a_2017_avec_label_flamme_verte = "978930";
            public static readonly string _37_Foyer_ferme_installe_installe_de_2007_a_2017_avec_label_flamme_verte = "978938";
            public static readonly string _38_Poele_buche_installe_installe_de_2007_a_2017_avec_label_flamme_verte = "978946";
            public static readonly string _39_insert_installe_installe_de_2007_a_2017_avec_label_flamme_verte = "978954";
            public static readonly string _40_Cuisiniere_installe_installe_a_partir_de_2018_avec_label_flamme_verte = "978962";
            public static readonly string _41_Foyer_ferme_installe_installe_a_partir_de_2018_avec_label_flamme_verte = "978970";
            public static readonly string _42_Poele_buche_installe_installe_a_partir_de_2018_avec_label_flamme_verte = "978978";
            public static readonly string _43_insert_installe_installe_a_partir_de_2018_avec_label_flamme_verte = "978986";
            /// <summary>
            /// _44_ combines "avant_2012" with "sans_label_flamme_verte" in a single field. By its
            /// name, an unlabelled pellet stove from 2020 still belongs to _44_, not _46_, which
            /// requires the label.
            /// </summary>
            public static readonly string _44_Poele_a_granules_installee_avant_2012_ou_sans_label_flamme_verte = "978994";
            public static readonly string _45_Poele_a_granules_flamme_verte_installe_entre_2012_et_2019 = "979002";
            public static readonly string _46_Poele_a_granules_flamme_verte_installe_a_partir_de_2020 = "979010";
            /// <summary>
            /// _47_ covers three fuels under one code, so the fuel cannot be told apart from this
            /// value alone.
            /// </summary>
            public static readonly string _47_Poele_fioul_ou_GPL_ou_charbon = "979018";
            /// <summary>
            /// The bouilleur entries are split: _48_ and _49_ cover buche here, while the granules
            /// versions sit far below as _140_ and _141_. A search for every bouilleur code has to
            /// look in both places.
            /// </summary>
            public static readonly string _48_poele_a_bois_bouilleur_buche_installe_avant_2012 = "979026";
            public static readonly string _49_poele_a_bois_bouilleur_buche_installe_a_partir_de_2012 = "979034";
            /// <summary>
            /// _50_ to _52_ split the air chaud generators into a single pre-2006 code and two
            /// codes from 2006 on, told apart by standard versus condensation.
            /// </summary>
            public static readonly string _50_generateur_a_air_chaud_a_combustion_avant_2006 = "145100";
            public static readonly string _51_generateur_a_air_chaud_a_combustion_standard_a_partir_de_2006 = "979042";
            public static readonly string _52_generateur_a_air_chaud_a_combustion_a_condensation_a_partir_de_2006 = "979050";
            public static readonly string _53_radiateur_a_gaz_independant_ou_autonome_avant_2006 = "979058";
            public static readonly string _54_radiateur_a_gaz_independant_ou_autonome_apres_2006 = "979066";
            /// <summary>
            /// _55_ to _74_ cover wood boilers by fuel form. Buche (_55_ to _61_) and plaquette
            /// (_62_ to _68_) each use seven periods. Granules (_69_ to _74_) uses six, because
            /// _73_ spans 2013_2019 where the other two split it into 2013_2017 and 2018_2019.
            /// </summary>
            public static readonly string _55_Chaudiere_bois_buche_avant_1978 = "979074";
            public static readonly string _56_Chaudiere_bois_buche_1978_1994 = "979082";
            public static readonly string _57_Chaudiere_bois_buche_1995_2003 = "979090";
            public static readonly string _58_Chaudiere_bois_buche_2004_2012 = "979098";
            public static readonly string _59_Chaudiere_bois_buche_2013_2017 = "979106";
            public static readonly string _60_Chaudiere_bois_buche_2018_2019 = "33006";
            public static readonly string _61_Chaudiere_bois_buche_apres_2019 = "254918";
            public static readonly string _62_Chaudiere_bois_plaquette_avant_1978 = "254954";
            public static readonly string _63_Chaudiere_bois_plaquette_1978_1994 = "255040";
            public static readonly string _64_Chaudiere_bois_plaquette_1995_2003 = "979114";
            public static readonly string _65_Chaudiere_bois_plaquette_2004_2012 = "979122";
            public static readonly string _66_Chaudiere_bois_plaquette_2013_2017 = "979130";
            public static readonly string _67_Chaudiere_bois_plaquette_2018_2019 = "979138";
            public static readonly string _68_Chaudiere_bois_plaquette_apres_2019 = "979146";
            public static readonly string _69_Chaudiere_bois_granules_avant_1978 = "979154";
            public static readonly string _70_Chaudiere_bois_granules_1978_1994 = "979162";
            public static readonly string _71_Chaudiere_bois_granules_1995_2003 = "979170";
            public static readonly string _72_Chaudiere_bois_granules_2004_2012 = "979178";
            public static readonly string _73_Chaudiere_bois_granules_2013_2019 = "979186";
            public static readonly string _74_Chaudiere_bois_granules_apres_2019 = "979194";
            /// <summary>
            /// _75_ to _84_ cover fioul boilers. Classique runs up to 1990. Standard and
            /// basse_temperature each split into 1991_2015 and apres_2015, and condensation into
            /// 1996_2015 and apres_2015. The same install year can therefore map to different
            /// fields depending on the technology.
            /// </summary>
            public static readonly string _75_Chaudiere_fioul_classique_avant_1970 = "979202";
            public static readonly string _76_Chaudiere_fioul_classique_1970_1975 = "979210";
            public static readonly string _77_Chaudiere_fioul_classique_1976_1980 = "979218";
            public static readonly string _78_Chaudiere_fioul_classique_1981_1990 = "979226";
            public static readonly string _79_Chaudiere_fioul_standard_1991_2015 = "979234";
            public static readonly string _80_Chaudiere_fioul_standard_apres_2015 = "979242";
            public static readonly string _81_Chaudiere_fioul_basse_temperature_1991_2015 = "979250";
            public static readonly string _82_Chaudiere_fioul_basse_temperature_apres_2015 = "979258";
            public static readonly string _83_Chaudiere_fioul_a_condensation_1996_2015 = "979266";
            public static readonly string _84_Chaudiere_fioul_a_condensation_apres_2015 = "979274";
            /// <summary>
            /// _85_ to _97_ cover gaz boilers in thirteen fields: three classique, three standard,
            /// three basse_temperature and four a_condensation. The gpl block at _127_ to _139_
            /// repeats these period bands with its own values.
            /// </summary>
            public static readonly string _85_Chaudiere_gaz_classique_avant_1981 = "979282";
            public static readonly string _86_Chaudiere_gaz_classique_1981_1985 = "979290";
            public static readonly string _87_Chaudiere_gaz_classique_1986_1990 = "979298";
            public static readonly string _88_Chaudiere_gaz_standard_1991_2000 = "979306";
            public static readonly string _89_Chaudiere_gaz_standard_2001_2015 = "53330";
            public static readonly string _90_Chaudiere_gaz_standard_apres_2015 = "53338";
            public static readonly string _91_Chaudiere_gaz_basse_temperature_1991_2000 = "53346";
            public static readonly string _92_Chaudiere_gaz_basse_temperature_2001_2015 = "53354";
            public static readonly string _93_Chaudiere_gaz_basse_temperature_apres_2015 = "53362";
            public static readonly string _94_Chaudiere_gaz_a_condensation_1981_1985 = "979314";
            public static readonly string _95_Chaudiere_gaz_a_condensation_1986_2000 = "686064";
            public static readonly string _96_Chaudiere_gaz_a_condensation_2001_2015 = "686072";
            public static readonly string _97_Chaudiere_gaz_a_condensation_apres_2015 = "686080";
            /// <summary>
            /// _98_ to _106_ are the electric emitters and the electric boiler, with no period
            /// split. Two of the names differ only by "avec" versus "sans" regulation terminale, so
            /// that detail alone decides between _102_ and _103_.
            /// </summary>
            public static readonly string _98_Convecteur_electrique_NFC_NF_et_NF = "686088";
            public static readonly string _99_Panneau_rayonnant_electrique_NFC_NF_et_NF = "53370";
            public static readonly string _100_radiateur_electrique_NFC_NF_et_NF = "53378";
            public static readonly string _101_Autres_emetteurs_a_effet_joule = "979322";
            public static readonly string _102_Plancher_ou_plafond_rayonnant_electrique_avec_regulation_terminale = "979332";
            public static readonly string _103_Plancher_ou_plafond_rayonnant_electrique_sans_regulation_terminale = "979342";
            public static readonly string _104_Radiateur_electrique_a_accumulation = "979352";
            public static readonly string _105_convecteur_bi_jonction = "979362";
            public static readonly string _106_Chaudiere_electrique = "55290";
            /// <summary>
            /// Heating networks appear in several places. _107_ and _108_ split on insulation,
            /// _109_ to _112_ are multi-building systems whose names say they are modelled as a
            /// network, and _142_ is the unlisted-or-unknown network. Code that tests for "is a
            /// network" has to decide which of these it includes.
            /// </summary>
            public static readonly string _107_Reseau_de_chaleur_non_isole = "979372";
            public static readonly string _108_Reseau_de_chaleur_isole = "979382";
            public static readonly string _109_Chaudiere_s_bois_multi_batiment_modelisee_comme_un_reseau_de_chaleur = "979392";
            public static readonly string _110_Chaudiere_s_fioul_multi_batiment_modelisee_comme_un_reseau_de_chaleur = "979402";
            public static readonly string _111_Chaudiere_s_gaz_multi_batiment_modelisee_comme_un_reseau_de_chaleur = "979412";
            public static readonly string _112_Pompe_s_a_chaleur_multi_batiment_modelisee_comme_un_reseau_de_chaleur = "979422";
            /// <summary>
            /// _113_ to _118_ are catch-all "autre systeme" codes split by fuel or by thermodynamic
            /// source, carrying no period.
            /// </summary>
            public static readonly string _113_autre_systeme_a_combustion_gaz = "979432";
            public static readonly string _114_autre_systeme_a_combustion_fioul = "979442";
            public static readonly string _115_autre_systeme_a_combustion_bois = "979452";
            public static readonly string _116_autre_systeme_a_combustion_autres_energies_fossiles_charbon_petrole_etc = "979462";
            public static readonly string _117_autre_systeme_thermodynamique_electrique = "979472";
            public static readonly string _118_autre_systeme_thermodynamique_gaz = "38662";
            /// <summary>
            /// _119_'s name marks it as the default collective system when information is missing.
            /// It is an ordinary value like the rest, with no special handling in this class.
            /// </summary>
            public static readonly string _119_systeme_collectif_par_defaut_en_abscence_d_information_chaudiere_fioul_penalisante = "979482";
            /// <summary>
            /// _120_ to _126_ give charbon boilers the same seven period bands as the buche boilers
            /// at _55_ to _61_, each with a distinct value.
            /// </summary>
            public static readonly string _120_Chaudiere_charbon_avant_1978 = "979492";
            public static readonly string _121_Chaudiere_charbon_1978_1994 = "979502";
            public static readonly string _122_Chaudiere_charbon_1995_2003 = "979512";
            public static readonly string _123_Chaudiere_charbon_2004_2012 = "979522";
            public static readonly string _124_Chaudiere_charbon_2013_2017 = "979532";
            public static readonly string _125_Chaudiere_charbon_2018_2019 = "979542";
            public static readonly string _126_Chaudiere_charbon_apres_2019 = "979552";
            public static readonly string _127_Chaudiere_gpl_propane_butane_classique_avant_1981 = "979562";
            public static readonly string _128_Chaudiere_gpl_propane_butane_classique_1981_1985 = "979572";
            public static readonly string _129_Chaudiere_gpl_propane_butane_classique_1986_1990 = "979582";
            public static readonly string _130_Chaudiere_gpl_propane_butane_standard_1991_2000 = "979592";
            public static readonly string _131_Chaudiere_gpl_propane_butane_standard_2001_2015 = "979602";
            public static readonly string _132_Chaudiere_gpl_propane_butane_standard_apres_2015 = "979612";
            public static readonly string _133_Chaudiere_gpl_propane_butane_basse_temperature_1991_2000 = "979622";
            public static readonly string _134_Chaudiere_gpl_propane_butane_basse_temperature_2001_2015 = "979632";
            public static readonly string _135_Chaudiere_gpl_propane_butane_basse_temperature_apres_2015 = "979642";
            public static readonly string _136_Chaudiere_gpl_propane_butane_a_condensation_1981_1985 = "979652";
            public static readonly string _137_Chaudiere_gpl_propane_butane_a_condensation_1986_2000 = "979662";
            public static readonly string _138_Chaudiere_gpl_propane_butane_a_condensation_2001_2015 = "979672";
            public static readonly string _139_Chaudiere_gpl_propane_butane_a_condensation_apres_2015 = "979682";
            /// <summary>
            /// _140_ and _141_ complete the bouilleur pair begun at _48_ and _49_, here for
            /// granules, split at 2012.
            /// </summary>
            public static readonly string _140_poele_a_bois_bouilleur_granules_installe_avant_2012 = "979692";
            public static readonly string _141_poele_a_bois_bouilleur_granules_installe_a_partir_de_2012 = "979702";
            /// <summary>
            /// _142_ is separate from _107_ and _108_, so a network of unknown insulation has its
            /// own code rather than defaulting to either.
            /// </summary>
            public static readonly string _142_reseau_de_chaleur_non_repertorie_ou_inconnu = "979712";
            /// <summary>
            /// _143_ and _144_ carry the suffix SUPPRIME in their names, yet they are public fields
            /// with values like any other. Nothing in this class stops them from being read.
            /// </summary>
            public static readonly string _143_pompe_a_chaleur_hybride_partie_pompe_a_chaleur_SUPPRIME = "979722";
            public static readonly string _144_pompe_a_chaleur_hybride_partie_chaudiere_SUPPRIME = "979732";
            /// <summary>
            /// _145_ to _170_ describe hybrid heat pumps by part. _145_ to _147_ and _162_ to _170_
            /// are heat-pump parts, and _148_ to _161_ are boiler parts, each naming the base
            /// generator it matches.
            /// </summary>
            public static readonly string _145_pompe_a_chaleur_hybride_partie_pompe_a_chaleur_PAC_air_eau_installee_entre_2008_et_2014 = "979742";
            public static readonly string _146_pompe_a_chaleur_hybride_partie_pompe_a_chaleur_PAC_air_eau_installee_entre_2015_et_2016 = "979752";
            public static readonly string _147_pompe_a_chaleur_hybride_partie_pompe_a_chaleur_PAC_air_eau_installee_apres_2017 = "979762";
            /// <summary>
            /// A hybrid part never reuses the base code of the generator it names. _148_ names the
            /// same boiler as _96_ but holds "979772" against "686072", so the two cannot be
            /// swapped in a comparison.
            /// </summary>
            public static readonly string _148_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_gaz_a_condensation_2001_2015 = "979772";
            public static readonly string _149_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_gaz_a_condensation_apres_2015 = "979782";
            /// <summary>
            /// _150_ holds "145034" among neighbours in the 9797xx and 9798xx range. No value can
            /// be inferred from the adjacent fields; each must be read as written.
            /// </summary>
            public static readonly string _150_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_fioul_a_condensation_1996_2015 = "145034";
            public static readonly string _151_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_fioul_a_condensation_apres_2015 = "979792";
            public static readonly string _152_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_granules_2013_2019 = "979802";
            public static readonly string _153_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_granules_apres_2019 = "979812";
            public static readonly string _154_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_buche_2013_2017 = "979822";
            public static readonly string _155_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_buche_2018_2019 = "979832";
            public static readonly string _156_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_buche_apres_2019 = "979842";
            public static readonly string _157_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_plaquette_2013_2017 = "979852";
            public static readonly string _158_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_plaquette_2018_2019 = "979862";
            public static readonly string _159_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_bois_plaquette_apres_2019 = "979872";
            public static readonly string _160_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_gpl_propane_butane_a_condensation_2001_2015 = "979882";
            public static readonly string _161_pompe_a_chaleur_hybride_partie_chaudiere_Chaudiere_gpl_propane_butane_a_condensation_apres_2015 = "979892";
            /// <summary>
            /// _162_ to _170_ extend the hybrid heat-pump parts to eau_eau, eau_glycolee_eau and
            /// geothermique, starting at 2008_et_2014. Like _145_ to _147_, they have no
            /// counterpart to the avant_2008 fields _4_, _8_, _12_ and _16_.
            /// </summary>
            public static readonly string _162_pompe_a_chaleur_hybride_partie_pompe_a_chaleur_PAC_eau_eau_installee_entre_2008_et_2014 = "979902";
            public static readonly string _163_pompe_a_chaleur_hybride_partie_pompe_a_chaleur_PAC_eau_eau_installee_entre_2015_et_2016 = "979912";
            public static readonly string _164_pompe_a_chaleur_hybride_partie_pompe_a_chaleur_PAC_eau_eau_installee_apres_2017 = "979922";
            public static readonly string _165_pompe_a_chaleur_hybride_partie_pompe_a_chaleur_PAC_eau_glycolee_eau_installee_entre_2008_et_2014 = "979932";
            public static readonly string _166_pompe_a_chaleur_hybride_partie_pompe_a_chaleur_PAC_eau_glycolee_eau_installee_entre_2015_et_2016 = "979942";
            public static readonly string _167_pompe_a_chaleur_hybride_partie_pompe_a_chaleur_PAC_eau_glycolee_eau_installee_apres_2017 = "979952";
            public static readonly string _168_pompe_a_chaleur_hybride_partie_pompe_a_chaleur_PAC_geothermique_installee_entre_2008_et_2014 = "979962";
            public static readonly string _169_pompe_a_chaleur_hybride_partie_pompe_a_chaleur_PAC_geothermique_installee_entre_2015_et_2016 = "979972";
            /// <summary>
            /// _170_ is the last field. Any new entry needs its value written out explicitly, since
            /// none follows from the index. Changing an existing value changes what every reader of
            /// that field gets.
            /// </summary>
            public static readonly string _170_pompe_a_chaleur_hybride_partie_pompe_a_chaleur_PAC_geothermique_installee_apres_2017 = "979982";
        }
    }
}
