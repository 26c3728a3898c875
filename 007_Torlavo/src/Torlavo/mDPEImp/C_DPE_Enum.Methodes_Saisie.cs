/*
 * Groups, inside the partial class C_DPE_Enum, nested classes that each act as a named list of
 * choices. Every choice is a public static string field, and the number after the leading
 * underscore counts the choices in declaration order from 1. None of these fields has an
 * initializer, so each holds null until some code assigns it. Because they are neither const nor
 * readonly, any code can reassign them later, and code that compares input against them depends on
 * that assignment having run first.
 */
namespace Torlavo.mDPEImp
{
    public partial class C_DPE_Enum : C_DPE_Enum_Perso
    {
        public partial class enum_methode_application_dpe_ter_id
        {
        }

        /// <summary>
        /// Holds three choices, numbered 1 to 3 in their names. A value taken from here is a string
        /// reference, so a match is tested with string equality, not by casting to an integer as
        /// with a C# enum.
        /// </summary>
        public class enum_calcul_echantillonnage_id
        {
            /// <summary>
            /// Because this field is static and not const, it cannot appear as a constant case
            /// label in a switch statement. Comparisons against it are written as equality checks
            /// or guarded patterns.
            /// </summary>
            public static string _1_absence_de_methode_d_echantillonnage;
            public static string _2_calcul_de_l_echantillonnage_effectue_par_un_logiciel_valide;
            public static string _3_calcul_de_l_echantillonnage_effectue_par_le_diagnostiqueur;
        }

        /// <summary>
        /// Holds ten choices, ordered by their number prefix from _1_avant_1948 to _10_apres_2021.
        /// Every member name here also appears in enum_periode_isolation_id, but the two are
        /// distinct types whose static fields are separate storage, so assigning one does not set
        /// the other.
        /// </summary>
        public class enum_periode_construction_id
        {
            public static string _1_avant_1948;
            public static string _2_1948_1974;
            public static string _3_1975_1977;
            public static string _4_1978_1982;
            public static string _5_1983_1988;
            public static string _6_1989_2000;
            public static string _7_2001_2005;
            public static string _8_2006_2012;
            public static string _9_2013_2021;
            public static string _10_apres_2021;
        }

        /// <summary>
        /// Uses the same ten names as enum_periode_construction_id. Code reading a value here must
        /// use this class's own fields, since a same-named field of the other class can hold a
        /// different string.
        /// </summary>
        public class enum_periode_isolation_id
        {
            public static string _1_avant_1948;
            public static string _2_1948_1974;
            public static string _3_1975_1977;
            public static string _4_1978_1982;
            public static string _5_1983_1988;
            public static string _6_1989_2000;
            public static string _7_2001_2005;
            public static string _8_2006_2012;
            public static string _9_2013_2021;
            public static string _10_apres_2021;
        }

        /// <summary>
        /// Holds eight choices numbered 1 to 8 in declaration order; for example, _8_H3 is the
        /// eighth and last.
        /// </summary>
        public class enum_zone_climatique_id
        {
            public static string _1_H1a;
            public static string _2_H1b;
            public static string _3_H1c;
            public static string _4_H2a;
            public static string _5_H2b;
            public static string _6_H2c;
            public static string _7_H2d;
            public static string _8_H3;
        }

        /// <summary>
        /// Holds three choices numbered 1 to 3.
        /// </summary>
        public class enum_classe_altitude_id
        {
            public static string _1_inferieur_a_400m;
            public static string _2_400_800m;
            public static string _3_superieur_a_800m;
        }

        public class enum_methode_saisie_u_id
        {
            public static string _1_non_isole;
            public static string _2_isolation_inconnue_table_forfaitaire;
            public static string _3_Epaisseur_isolation_saisie_justifiee_par_mesure_ou_observation;
            public static string _4_Epaisseur_isolation_saisie_justifiee_a_partir_des_documents_justificatifs_autorises;
            public static string _5_Resistance_isolation_saisie_justifiee_observation_de_l_isolant_installe_et_mesure_de_son_epaisseur;
            public static string _6_Resistance_isolation_saisie_justifiee_a_partir_des_documents_justificatifs_autorises;
            public static string _7_annee_d_isolation_differente_de_l_annee_de_construction_saisie_justifiee_table_forfaitaire;
            public static string _8_annee_de_construction_saisie_table_forfaitaire;
            public static string _9_saisie_direct_U_justifiee_a_partir_des_documents_justificatifs_autorises;
            public static string _10_saisie_direct_U_depuis_RSET_RSEE_etude_RT2012_RE2020;
        }

        /// <summary>
        /// Holds five choices numbered 1 to 5.
        /// </summary>
        public class enum_methode_saisie_u0_id
        {
            public static string _1_type_de_paroi_inconnu_valeur_par_defaut;
            public static string _2_determine_selon_le_materiau_et_epaisseur_a_partir_de_la_table_de_valeur_forfaitaire;
            public static string _3_saisie_direct_U0_justifiee_a_partir_des_documents_justificatifs_autorises;
            public static string _4_saisie_direct_U0_correspondant_a_la_performance_de_la_paroi_avec_son_isolation_anterieure_ITI_Umur;
            public static string _5_u0_non_saisi_car_le_U_est_saisi_connu_et_justifie;
        }

        /// <summary>
        /// Holds three choices whose first two names match those in
        /// enum_methode_saisie_pont_thermique_id. Like the period classes, same-named fields in
        /// different classes are separate statics with independent values.
        /// </summary>
        public class enum_methode_saisie_uporte_id
        {
            public static string _1_valeur_forfaitaire;
            public static string _2_valeur_justifiee_saisie_a_partir_des_documents_justificatifs_autorises;
            public static string _3_saisie_direct_U_depuis_RSET_RSEE_etude_RT2012_RE2020;
        }

        /// <summary>
        /// Holds three choices numbered 1 to 3. Only the third name differs from
        /// enum_methode_saisie_uporte_id.
        /// </summary>
        public class enum_methode_saisie_pont_thermique_id
        {
            public static string _1_valeur_forfaitaire;
            public static string _2_valeur_justifiee_saisie_a_partir_des_documents_justificatifs_autorises;
            public static string _3_saisie_direct_k_depuis_RSET_RSEE_etude_RT2012_RE2020;
        }

        /// <summary>
        /// Holds fifteen choices numbered 1 to 15, the longest list here. Many names share long
        /// runs of wording, so the number prefix is what tells similar members apart when picking
        /// one.
        /// </summary>
        public class enum_methode_saisie_perf_vitrage_id
        {
            public static string _1_Ug_opt_Uw_Ujn_opt_et_Sw_saisi_a_l_aide_des_tables_de_valeurs_forfaitaires_et_des_releves_mesurees;
            public static string _2_Ug_saisi_directementa_partir_des_documents_justificatifs_autorises_autres_parametres_calcules_avec;
            public static string _3_Ug_Uw_saisi_directement_a_partir_des_documents_justificatifs_autorises_autres_parametres_calcules;
            public static string _4_Ug_Uw_Sw_saisi_directement_a_partir_des_documents_justificatifs_autorises_Ujn_calcules_avec_les_t;
            public static string _5_Ug_Uw_Ujn_saisi_directement_a_partir_des_documents_justificatifs_autorises_autres_parametres_calcu;
            public static string _6_Ug_Uw_Sw_Ujn_saisi_directement_a_partir_des_documents_justificatifs_autorises;
            public static string _7_Ujn_Sw_recalcules_depuis_RSET_RSEE_etude_RT2012_RE2020;
            public static string _8_Uw_Sw_saisi_directement_a_partir_des_documents_justificatifs_autorises_Ujn_calcules_avec_les_tabl;
            public static string _9_Uw_Ujn_saisi_directement_a_partir_des_documents_justificatifs_autorises_Sw_calcules_avec_les_tabl;
            public static string _10_Uw_Ujn_Sw_saisi_directement_a_partir_des_documents_justificatifs_autorises;
            public static string _11_Ujn_Sw_saisi_directement_a_partir_des_documents_justificatifs_autorises;
            public static string _12_Ujn_saisi_directement_a_partir_des_documents_justificatifs_autorises_Sw_calcules_avec_les_tables_fo;
            public static string _13_Uw_saisi_directement_a_partir_des_documents_justificatifs_autorises_Ujn_Sw_calcules_avec_les_tabl;
            public static string _14_Sw_saisi_directement_a_partir_des_documents_justificatifs_autorises_Ujn_Uw_calcules_avec_les_tabl;
            public static string _15_Ug_Sw_saisi_directement_a_partir_des_documents_justificatifs_autorises_Ujn_Uw_calcules_avec_les_t;
        }

        /// <summary>
        /// Holds eight choices numbered 1 to 8.
        /// </summary>
        public class enum_methode_saisie_carac_sys_id
        {
            public static string _1_valeurs_forfaitaires;
            public static string _2_caracteristiques_saisies_pn_autres;
            public static string _3_caracteristiques_saisies_pn_rpn_rpint_autres;
            public static string _4_caracteristiques_saisies_pn_rpn_rpint_qp0_autres;
            public static string _5_caracteristiques_saisies_pn_rpn_rpint_qp0_temp_fonc_30_temp_fonc_100;
            public static string _6_caracteristiques_saisies_scop_cop_eer;
            public static string _7_determine_a_partir_du_RSET_RSEE_etude_RT2012_RE2020;
            public static string _8_SEER_saisi_pour_permettre_la_saisie_de_reseau_de_froid_ou_de_systeme_de_climatisations_qui_ne_sont_p;
        }

        public partial class enum_methode_saisie_q4pa_conv_id
        {
            /// <summary>
            /// Sits in a partial class, so other declarations of enum_methode_saisie_q4pa_conv_id
            /// can add members beside these three. The numbering here runs 1 to 3.
            /// </summary>
            public static string _1_valeur_forfaitaire;
            public static string _2_determine_a_partir_d_une_mesure_d_etancheite_a_l_air_de_moins_de_deux_ans;
            public static string _3_determine_a_partir_du_RSET_RSEE_etude_RT2012_RE2020;
        }


    }
}
