/*
 * Declares, inside the partial class C_DPE_Enum, nested classes whose only members are public
 * static string fields, each named with a leading number and a label. No field gets a real value
 * here. Each one starts as null, either by the default for a static reference field or by an
 * explicit null initializer, so any reader sees null until something assigns it. The fields are
 * static and neither const nor readonly, so one assignment is shared by every user in the process.
 * Names begin with an underscore because a C# identifier cannot start with a digit, which keeps
 * the number visible in each name.
 */
using Torlavo.mContratPubli;

namespace Torlavo.mDPEImp
{


    public partial class C_DPE_Enum : C_DPE_Enum_Perso
    {
        // calcul ventilation
        public partial class enum_methode_saisie_q4pa_conv_id
        {
        }
        // calcul ventilation
        public class enum_methode_saisie_fact_couv_sol_id
        {
            /// <summary>
            /// The leading 1 and 2 exist only in the identifiers and are not stored as values
            /// anywhere in this class; both fields start as null.
            /// </summary>
            public static string _1_valeur_forfaitaire;
            public static string _2_determine_a_partir_d_un_document_justificatif_autorise;
        }
        // calcul inertie
        public class enum_classe_inertie_id
        {
            /// <summary>
            /// Four fields, numbered 1 to 4. Reading one before it is assigned returns null, so a
            /// comparison such as value == _1_Tres_lourde is also true when value is null.
            /// </summary>
            public static string _1_Tres_lourde;
            public static string _2_Lourde;
            public static string _3_Moyenne;
            public static string _4_Legere;
        }

        // calcul deperdition
        public class enum_type_adjacence_id
        {
            /// <summary>
            /// Numbered 1 to 22 with no gaps. The numbers live only in the names, so nothing here
            /// links a field to an integer at run time.
            /// </summary>
            public static string _1_Exterieur;
            public static string _2_Paroi_enterree;
            public static string _3_Vide_Sanitaire;
            public static string _4_Batiment_ou_local_a_usage_autre_que_d_habitation;
            public static string _5_Terre_Plein;
            public static string _6_Sous_sol_non_chauffe;
            public static string _7_Locaux_non_chauffes_non_accessible;
            public static string _8_Garage;
            public static string _9_Cellier;
            public static string _10_espace_tampon_solarise_veranda_loggia_fermee;
            public static string _11_Comble_fortement_ventile;
            public static string _12_Comble_faiblement_ventile;
            public static string _13_Comble_tres_faiblement_ventile;
            public static string _14_Circulation_sans_ouverture_directe_sur_l_exterieur;
            public static string _15_Circulation_avec_ouverture_directe_sur_l_exterieur;
            public static string _16_Circulation_avec_bouche_ou_gaine_de_desenfumage_ouverte_en_permanence;
            public static string _17_Hall_d_entree_avec_dispositif_de_fermeture_automatique;
            public static string _18_Hall_d_entree_sans_dispositif_de_fermeture_automatique;
            public static string _19_Garage_prive_collectif;
            public static string _20_Local_tertiaire_a_l_interieur_de_l_immeuble_en_contact_avec_l_appartement;
            public static string _21_Autres_dependances;
            public static string _22_Local_non_deperditif_local_a_usage_d_habitation_chauffe;
        }
        // calcul deperdition
        public class enum_cfg_isolation_lnc_id
        {
            /// <summary>
            /// These eleven fields carry an explicit = null initializer, which gives the same
            /// starting value as leaving them uninitialized like the fields of the other classes.
            /// </summary>
            public static string _1_local_chauffe_non_accessible = null;
            public static string _2_lc_non_isole_lnc_non_isole = null;
            public static string _3_lc_non_isole_lnc_isole = null;
            public static string _4_lc_isole_lnc_non_isole = null;
            public static string _5_lc_isole_lnc_isole = null;
            public static string _6_lc_isole_espace_tampon_solarise_oriente_nord = null;
            public static string _7_lc_isole_espace_tampon_solarise_oriente_sud = null;
            public static string _8_lc_isole_espace_tampon_solarise_oriente_est_ouest = null;
            public static string _9_lc_non_isole_espace_tampon_solarise_oriente_nord = null;
            public static string _10_lc_non_isole_espace_tampon_solarise_oriente_sud = null;
            public static string _11_lc_non_isole_espace_tampon_solarise_oriente_est_ouest = null;
        }
        // calcul deperdition
        public class enum_materiaux_structure_mur_id
        {
            /// <summary>
            /// Twenty-seven fields, numbered 1 to 27, declared in the order of their numbers.
            /// </summary>
            public static string _1_Inconnu;
            public static string _2_Murs_en_pierre_de_taille_et_moellons_constitue_d_un_seul_materiaux;
            public static string _3_Murs_en_pierre_de_taille_et_moellons_avec_remplissage_tout_venant;
            public static string _4_Murs_en_pise_ou_beton_de_terre_stabilise_a_partir_d_argile_crue;
            public static string _5_Murs_en_pan_de_bois_sans_remplissage_tout_venant;
            public static string _6_Murs_en_pan_de_bois_avec_remplissage_tout_venant;
            public static string _7_Murs_bois_rondin;
            public static string _8_Murs_en_briques_pleines_simples;
            public static string _9_Murs_en_briques_pleines_doubles_avec_lame_d_air;
            public static string _10_Murs_en_briques_creuses;
            public static string _11_Murs_en_blocs_de_beton_pleins;
            public static string _12_Murs_en_blocs_de_beton_creux;
            public static string _13_Murs_en_beton_banche;
            public static string _14_Murs_en_beton_de_machefer;
            public static string _15_Brique_terre_cuite_alveolaire;
            public static string _16_Beton_cellulaire_avant_2013;
            public static string _17_Beton_cellulaire_a_partir_de_2013;
            /// <summary>
            /// This is the only field in this class with an explicit null initializer. It starts
            /// with the same null that its neighbours get by default.
            /// </summary>
            public static string _18_Murs_en_ossature_bois_avec_isolant_en_remplissage_2006 = null;
            public static string _19_Murs_sandwich_beton_isolant_beton_sans_isolation_rapportee;
            public static string _20_Cloison_de_platre;
            public static string _21_Autre_materiau_traditionel_ancien;
            public static string _22_Autre_materiau_innovant_recent;
            public static string _23_Autre_materiau_non_repertorie;
            public static string _24_Murs_en_ossature_bois_avec_isolant_en_remplissage_2001_2005;
            public static string _25_Murs_en_ossature_bois_sans_remplissage;
            public static string _26_Murs_en_ossature_bois_avec_isolant_en_remplissage_2001;
            public static string _27_Murs_en_ossature_bois_avec_remplissage_tout_venant;
        }

        // calcul deperdition
        public class enum_type_isolation_id
        {
            /// <summary>
            /// Nine fields, numbered 1 to 9. Two fields that are never assigned both read null and
            /// so compare equal, which means distinct names do not guarantee distinct values.
            /// </summary>
            public static string _1_inconnu;
            public static string _2_Non_isole;
            public static string _3_ITI;
            public static string _4_ITE;
            public static string _5_ITR;
            public static string _6_ITI_ITE;
            public static string _7_ITI_ITR;
            public static string _8_ITE_ITR;
            public static string _9_isole_mais_type_d_isolation_inconnu;
        }

        // calcul deperdition
        public class enum_type_doublage_id
        {
            /// <summary>
            /// Five fields, numbered 1 to 5, all null until assigned.
            /// </summary>
            public static string _1_inconnu;
            public static string _2_absence_de_doublage;
            public static string _3_doublage_indetermine_ou_lame_d_air_inf_15_mm;
            public static string _4_doublage_indetermine_avec_lame_d_air_sup_15_mm;
            public static string _5_doublage_connu_platre_brique_bois;
        }


        // calcul deperdition
        public class enum_type_plancher_bas_id
        {
            /// <summary>
            /// Thirteen fields, numbered 1 to 13. Each is static, so a single assignment is seen
            /// through C_DPE_Enum.enum_type_plancher_bas_id by every caller in the process.
            /// </summary>
            public static string _1_Inconnu;
            public static string _2_Plancher_avec_ou_sans_remplissage;
            public static string _3_Plancher_entre_solives_metalliques_avec_ou_sans_remplissage;
            public static string _4_Plancher_entre_solives_bois_avec_ou_sans_remplissage;
            public static string _5_Plancher_bois_sur_solives_metalliques;
            public static string _6_Bardeaux_et_remplissage;
            public static string _7_Voutains_sur_solives_metalliques;
            public static string _8_Voutains_en_briques_ou_moellons;
            public static string _9_Dalle_beton;
            public static string _10_Plancher_bois_sur_solives_bois;
            public static string _11_Plancher_lourd_type_entrevous_terre_cuite_poutrelles_beton;
            public static string _12_Plancher_a_entrevous_isolant;
            public static string _13_Autre_type_de_plancher_non_repertorie;
        }


        // commanditaire = (proprietaire || non ) DPE
        public class enum_commanditaire_id
        {
            /// <summary>
            /// Only two fields, numbered 1 and 2, both null until assigned. As elsewhere, an
            /// unassigned _1_proprietaire and _2_nonProprietaire compare equal to each other.
            /// </summary>
            public static string _1_proprietaire;
            public static string _2_nonProprietaire;
        }

        /// <summary>
        /// Numbering in this class starts at 0, while every other class here starts at 1. Its
        /// fields are still plain strings that stay null until assigned.
        /// </summary>
        public class enum_consentement_formulaire_id
        {
            /// <summary>
            /// This is the only field in the file numbered 0. Like the rest, it starts as null, so
            /// it cannot be told apart from an unset value by comparison alone.
            /// </summary>
            public static string _0_absence;
            public static string _1_consentementFournit;
            public static string _2_consentementNonRequis;
        }
    }
}
