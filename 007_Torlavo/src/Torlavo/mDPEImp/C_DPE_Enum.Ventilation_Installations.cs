/*
 * Holds fixed code values as public static string fields, grouped into nested classes of
 * C_DPE_Enum, one class per kind of value. Every value is a decimal number written as text, and
 * each field name begins with its own code, so _3_chauffage_ecs holds "3". Because the values are
 * strings, any comparison against them is a string comparison, not a numeric one. The ventilation
 * codes are assigned in a static constructor, while the other classes use static field
 * initializers. The classes call nothing and share no state with one another.
 */
namespace Torlavo.mDPEImp
{
    public partial class C_DPE_Enum:C_DPE_Enum_Perso
    {
        public partial class enum_type_ventilation_id
        {
            /// <summary>
            /// C# runs this constructor once, before the first read of any static member of
            /// enum_type_ventilation_id. That ordering guarantees that every ventilation field
            /// already holds its code when a caller first reads it. It assigns 38 codes, "1"
            /// through "38", in order. Each field receives the number in its own prefix; for
            /// example, _25_Ventilation_naturelle_par_conduit gets "25" and
            /// _38_Puits_climatique_avec_echangeur_a_partir_de_2013 gets "38".
            /// </summary>
            static enum_type_ventilation_id()
            {
                _1_Ventilation_par_ouverture_des_fenetres = "1";
                _2_Ventilation_par_entrees_d_air_hautes_et_basses = "2";
                _3_VMC_SF_Auto_reglable_avant_1982 = "3";
                _4_VMC_SF_Auto_reglable_de_1982_a_2000 = "4";
                _5_VMC_SF_Auto_reglable_de_2001_a_2012 = "5";
                _6_VMC_SF_Auto_reglable_apres_2012 = "6";
                _7_VMC_SF_Hygro_A_avant_2001 = "7";
                _8_VMC_SF_Hygro_A_de_2001_a_2012 = "8";
                _9_VMC_SF_Hygro_A_apres_2012 = "9";
                _10_VMC_SF_Gaz_avant_2001 = "10";
                _11_VMC_SF_Gaz_de_2001_a_2012 = "11";
                _12_VMC_SF_Gaz_apres_2012 = "12";
                _13_VMC_SF_Hygro_B_avant_2001 = "13";
                _14_VMC_SF_Hygro_B_de_2001_a_2012 = "14";
                _15_VMC_SF_Hygro_B_apres_2012 = "15";
                _16_VMC_Basse_pression_Auto_reglable = "16";
                _17_VMC_Basse_pression_Hygro_A = "17";
                _18_VMC_Basse_pression_Hygro_B = "18";
                _19_VMC_DF_individuelle_avec_echangeur_avant_2013 = "19";
                _20_VMC_DF_individuelle_avec_echangeur_a_partir_de_2013 = "20";
                _21_VMC_DF_collective_avec_echangeur_avant_2013 = "21";
                _22_VMC_DF_collective_avec_echangeur_a_partir_de_2013 = "22";
                _23_VMC_DF_sans_echangeur_avant_2013 = "23";
                _24_VMC_DF_sans_echangeur_apres_2012 = "24";
                _25_Ventilation_naturelle_par_conduit = "25";
                _26_Ventilation_hybride_avant_2001 = "26";
                _27_Ventilation_hybride_de_2001_a_2012 = "27";
                _28_Ventilation_hybride_apres_2012 = "28";
                _29_Ventilation_hybride_avec_entrees_d_air_hygro_avant_2001 = "29";
                _30_Ventilation_hybride_avec_entrees_d_air_hygro_de_2001_a_2012 = "30";
                _31_Ventilation_hybride_avec_entrees_d_air_hygro_apres_2012 = "31";
                _32_Ventilation_mecanique_sur_conduit_existant_avant_2013 = "32";
                _33_Ventilation_mecanique_sur_conduit_existant_a_partir_de_2013 = "33";
                _34_Ventilation_naturelle_par_conduit_avec_entrees_d_air_hygro = "34";
                _35_Puits_climatique_sans_echangeur_avant_2013 = "35";
                _36_Puits_climatique_sans_echangeur_a_partir_de_2013 = "36";
                _37_Puits_climatique_avec_echangeur_avant_2013 = "37";
                _38_Puits_climatique_avec_echangeur_a_partir_de_2013 = "38";
            }
        };

        /// <summary>
        /// Three period codes, "1" to "3". Matching is exact text equality, so the string "2"
        /// matches _2_2008_2014, but the integer 2 or the text " 2" does not.
        /// </summary>
        public class enum_periode_installation_fr_id
        {
            public static string _1_Avant_2008 = "1";
            public static string _2_2008_2014 = "2";
            public static string _3_A_partir_de_2015 = "3";
        };

        /// <summary>
        /// Generator codes "1" through "23". Compared as text, these values do not sort in numeric
        /// order: ordinal comparison places "10" through "19" and "20" through "23" before "3". A
        /// range test written on the strings themselves would therefore not select the numbers it
        /// appears to select.
        /// </summary>
        public class enum_type_generateur_fr_id
        {
            public static string _1_PAC_air_air_installee_avant_2008 = "1";
            public static string _2_PAC_air_air_installee_entre_2008_et_2014 = "2";
            public static string _3_PAC_air_air_installee_a_partir_de_2015 = "3";
            public static string _4_PAC_air_eau_installee_avant_2008 = "4";
            public static string _5_PAC_air_eau_installee_entre_2008_et_2014 = "5";
            public static string _6_PAC_air_eau_installee_entre_2015_et_2016 = "6";
            public static string _7_PAC_air_eau_installee_apres_2017 = "7";
            public static string _8_PAC_eau_eau_installee_avant_2008 = "8";
            public static string _9_PAC_eau_eau_installee_entre_2008_et_2014 = "9";
            public static string _10_PAC_eau_eau_installee_entre_2015_et_2016 = "10";
            public static string _11_PAC_eau_eau_installee_apres_2017 = "11";
            public static string _12_PAC_eau_glycolee_eau_installee_avant_2008 = "12";
            public static string _13_PAC_eau_glycolee_eau_installee_entre_2008_et_2014 = "13";
            public static string _14_PAC_eau_glycolee_eau_installee_entre_2015_et_2016 = "14";
            public static string _15_PAC_eau_glycolee_eau_installee_apres_2017 = "15";
            public static string _16_PAC_geothermique_installee_avant_2008 = "16";
            public static string _17_PAC_geothermique_installee_entre_2008_et_2014 = "17";
            public static string _18_PAC_geothermique_installee_entre_2015_et_2016 = "18";
            public static string _19_PAC_geothermique_installee_apres_2017 = "19";
            public static string _20_autre_systeme_thermodynamique_electrique = "20";
            public static string _21_autre_systeme_thermodynamique_gaz = "21";
            public static string _22_autre_systeme_de_refroidissement = "22";
            public static string _23_reseau_de_froid_urbain = "23";
        };

        /// <summary>
        /// Four solar installation codes, "1" to "4". The fields are static and not readonly, so an
        /// assignment made anywhere changes the value that every later reader of this class sees.
        /// </summary>
        public class enum_type_installation_solaire_id
        {
            public static string _1_Chauffage_solaire_seul_ou_combine = "1";
            public static string _2_ECS_solaire_seule_sup_5_ans = "2";
            public static string _3_ECS_solaire_seule_inf_5_ans = "3";
            public static string _4_Chauffage_ECS_solaire = "4";
        };

        /// <summary>
        /// Four installation codes, "1" to "4". The values live in static field initializers, which
        /// run before the class's static members are first used.
        /// </summary>
        public class enum_type_installation_id
        {
            public static string _1_installation_individuelle = "1";
            public static string _2_installation_collective = "2";
            public static string _3_installation_collective_multi_batiment_modelisee_comme_un_reseau_de_chaleur = "3";
            public static string _4_installation_hybride_collective_individuelle_chauffage_base_appoint_individuel_ou_convecteur_bi_j = "4";
        };

        /// <summary>
        /// Six consumption calculation method codes, "1" to "6". Each code appears only once in
        /// this class, so a given string matches at most one field here.
        /// </summary>
        public class enum_methode_calcul_conso_id
        {
            public static string _1_calcul_simple = "1";
            public static string _2_installation_collective_rapportee_a_un_logement_cas_generateur_a_combustion_virtuel_ou_ECS_collect = "2";
            public static string _3_installation_collective_rapportee_a_un_logement_cas_generateurs_simples_reseau_de_chaleur_effet = "3";
            public static string _4_echantillonage_des_installations_individuelles_pour_le_calcul_DPE_immeuble_calcul_effectue_sur_un_l = "4";
            public static string _5_installation_collective_immeuble_mixte_rapporte_a_la_partie_logement_cas_generateur_a_combustion_v = "5";
            public static string _6_installation_collective_immeuble_mixte_rapporte_a_la_partie_logement_cas_generateurs_simples_rese = "6";
        };

        /// <summary>
        /// Three usage codes. "3" is a value of its own, not the combination of "1" and "2": a
        /// generator with usage "3" does not compare equal to _1_chauffage or to _2_ecs.
        /// </summary>
        public class enum_usage_generateur_id
        {
            public static string _1_chauffage = "1";
            public static string _2_ecs = "2";
            public static string _3_chauffage_ecs = "3";
        };

        /// <summary>
        /// Eleven heating configuration codes, "1" to "11". Because the match is exact, "11"
        /// selects _11_Convecteurs_bi_jonction and not _1_Installation_de_chauffage_simple, even
        /// though "11" begins with "1".
        /// </summary>
        public class enum_cfg_installation_ch_id
        {
            public static string _1_Installation_de_chauffage_simple = "1";
            public static string _2_Installation_de_chauffage_avec_chauffage_solaire = "2";
            public static string _3_Installation_de_chauffage_avec_insert_ou_poele_bois_en_appoint = "3";
            public static string _4_Installation_de_chauffage_par_insert_poele_bois_ou_biomasse_avec_un_chauffage_electrique_dans_la = "4";
            public static string _5_Installation_de_chauffage_avec_en_appoint_un_insert_ou_poele_bois_et_un_chauffage_electrique_dans_la = "5";
            public static string _6_Installation_de_chauffage_avec_une_chaudiere_ou_une_PAC_en_releve_d_une_chaudiere_bois = "6";
            public static string _7_Installation_de_chauffage_avec_chauffage_solaire_et_insert_ou_poele_bois_en_appoint = "7";
            public static string _8_Installation_de_chauffage_avec_chaudiere_en_releve_de_PAC = "8";
            public static string _9_Installation_de_chauffage_avec_chaudiere_en_releve_de_PAC_avec_insert_ou_poele_bois_en_appoint = "9";
            public static string _10_Installation_de_chauffage_collectif_avec_Base_appoint = "10";
            public static string _11_Convecteurs_bi_jonction = "11";
        };

        /// <summary>
        /// Three codes, "1" to "3", each linking a generator to an emitter.
        /// </summary>
        public class enum_lien_generateur_emetteur_id
        {
            public static string _1_generation_principale_emetteur_lie_a_la_generation_principale = "1";
            public static string _2_generation_appoint_emetteur_lie_a_la_generation_d_appoint = "2";
            public static string _3_generation_appoint_electrique_salle_de_bain_emetteur_lie_a_la_generation_appoint_electrique_salle = "3";
        };

        /// <summary>
        /// Three hot water configuration codes, "1" to "3". Like every other class in this file,
        /// the values are text digits that carry the same number as their field's prefix.
        /// </summary>
        public class enum_cfg_installation_ecs_id
        {
            public static string _1_Un_seul_systeme_d_ECS_sans_solaire = "1";
            public static string _2_Un_seul_systeme_d_ECS_avec_solaire = "2";
            public static string _3_Deux_systemes_d_ECS_dans_une_maison_ou_un_appartement = "3";
        };
    };
}
