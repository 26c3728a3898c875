/*
 * Declares, inside a partial of C_DPE_Enum, nested holder classes that each expose one public
 * static string field per entry of a numbered code list, the leading number in each field name
 * giving the entry's position. None of the non-partial classes here has an initializer or a static
 * constructor, so each of their fields reads null until some code assigns it. Because the fields
 * are static and writable, a value assigned once is seen by every reader in the application
 * domain, and a later assignment replaces it for everyone. enum_lot_travaux_id and
 * enum_derogation_technique_id are partial, so their members combine with any other declaration of
 * the same class.
 */
namespace Torlavo.mDPEImp
{
    public partial class C_DPE_Enum : C_DPE_Enum_Perso
    {
        public partial class enum_lot_travaux_id
        {

        }
        /// <summary>
        /// Holds twenty entries, numbered 1 to 20 without gaps; being a nested class of C_DPE_Enum,
        /// it is reached as C_DPE_Enum.enum_type_justificatif_id.
        /// </summary>
        public class enum_type_justificatif_id
        {
            /// <summary>
            /// The underscore comes before the number because a C# identifier cannot start with a
            /// digit, so _1_ is the only way to keep the entry number first in the name.
            /// </summary>
            public static string _1_plans_de_la_maison_de_l_appartement_ou_de_l_immeuble;
            public static string _2_plan_de_situation_ou_plan_de_masse_du_batiment;
            public static string _3_diagnostic_surface_habitable;
            public static string _4_avis_de_taxe_d_habitation;
            public static string _5_releve_de_propriete;
            public static string _6_reglement_de_copropriete;
            public static string _7_descriptifs_des_equipements_collectifs_fournis_par_le_proprietaire_des_installations_collectives_ou;
            public static string _8_descriptifs_des_equipements_individuels_des_logements_non_visites_par_le_diagnostiqueur_fournis_par;
            public static string _9_contrat_de_maintenance_ou_d_entretien_des_equipements;
            public static string _10_notices_techniques_des_equipements_y_compris_celles_mise_a_disposition_publiquement_par_les_fabrica;
            public static string _11_permis_de_construire_du_batiment_et_le_cas_echeant_de_ses_extensions;
            public static string _12_etude_thermique_reglementaire;
            public static string _13_rapport_de_mesure_de_la_permeabilite_a_l_air;
            public static string _14_rapport_mentionnant_la_composition_des_parois_obtenue_par_sondage;
            public static string _15_factures_de_travaux_ou_bordereaux_de_livraison_decrivant_les_travaux_realises_mentionnant_l_adresse;
            public static string _16_photographies_des_travaux_d_isolation_permettant_d_identifier_le_bien_et_la_paroi_concernee;
            public static string _17_justificatifs_d_obtention_d_un_credit_d_impot_ou_d_une_prime_de_transition_energetique_CITE_MaPrim;
            public static string _18_declaration_prealable_des_travaux_de_renovation_dans_le_cas_ou_cette_procedure_etait_necessaire_pa;
            public static string _19_cahier_des_charges_ou_programme_de_travaux;
            public static string _20_url_api;


        }
        /// <summary>
        /// Repeats the twenty names of enum_type_justificatif_id and extends the list to 24; the
        /// two are distinct types, so assigning _5_releve_de_propriete here leaves the field of the
        /// same name in enum_type_justificatif_id unchanged.
        /// </summary>
        public class enum_type_justificatif_audit_id
        {
            public static string _1_plans_de_la_maison_de_l_appartement_ou_de_l_immeuble;
            public static string _2_plan_de_situation_ou_plan_de_masse_du_batiment;
            public static string _3_diagnostic_surface_habitable;
            public static string _4_avis_de_taxe_d_habitation;
            public static string _5_releve_de_propriete;
            public static string _6_reglement_de_copropriete;
            public static string _7_descriptifs_des_equipements_collectifs_fournis_par_le_proprietaire_des_installations_collectives_ou;
            public static string _8_descriptifs_des_equipements_individuels_des_logements_non_visites_par_le_diagnostiqueur_fournis_par;
            public static string _9_contrat_de_maintenance_ou_d_entretien_des_equipements;
            public static string _10_notices_techniques_des_equipements_y_compris_celles_mise_a_disposition_publiquement_par_les_fabrica;
            public static string _11_permis_de_construire_du_batiment_et_le_cas_echeant_de_ses_extensions;
            public static string _12_etude_thermique_reglementaire;
            public static string _13_rapport_de_mesure_de_la_permeabilite_a_l_air;
            public static string _14_rapport_mentionnant_la_composition_des_parois_obtenue_par_sondage;
            public static string _15_factures_de_travaux_ou_bordereaux_de_livraison_decrivant_les_travaux_realises_mentionnant_l_adresse;
            public static string _16_photographies_des_travaux_d_isolation_permettant_d_identifier_le_bien_et_la_paroi_concernee;
            public static string _17_justificatifs_d_obtention_d_un_credit_d_impot_ou_d_une_prime_de_transition_energetique_CITE_MaPrim;
            public static string _18_declaration_prealable_des_travaux_de_renovation_dans_le_cas_ou_cette_procedure_etait_necessaire_pa;
            public static string _19_cahier_des_charges_ou_programme_de_travaux;
            public static string _20_url_api;
            /// <summary>
            /// Entries 21 to 24 exist only in this class, so code that looks one up by name in
            /// enum_type_justificatif_id finds no such member.
            /// </summary>
            public static string _21_avis_et_ou_accord_de_l_architecte_des_batiments_de_France_ABF;
            public static string _22_decision_du_prefet_de_region_label_Architecture_contemporaine_remarquable_DRAC;
            public static string _23_autorisation_d_urbanisme;
            public static string _24_evaluation_de_la_valeur_venale_du_bien_par_un_professionnel_dans_le_domaine_de_l_immobilier;


        }
        /// <summary>
        /// Six entries numbered 1 to 6; _1_ and _6_ both carry valeur_par_defaut in their names yet
        /// are separate fields that can hold different values.
        /// </summary>
        public class enum_origine_donnee_id
        {
            public static string _1_valeur_par_defaut;
            public static string _2_mesure_observe;
            public static string _3_issu_d_un_document_justificatif_autorise;
            public static string _4_obtenu_en_ligne;
            public static string _5_estime;
            public static string _6_valeur_par_defaut_penalisante;


        }
        /// <summary>
        /// Seventeen entries numbered 1 to 17, with no gaps in the numbering.
        /// </summary>
        public class enum_picto_geste_entretien_id
        {
            public static string _1_ventilation;
            public static string _2_chaudiere;
            public static string _3_radiateur;
            public static string _4_eclairage;
            public static string _5_vitrages;
            public static string _6_circuit_de_distribution;
            public static string _7_pompe_a_chaleur;
            public static string _8_insert_poele_bois;
            public static string _9_chauffe_eau;
            public static string _10_chauffe_eau_thermodynamique;
            public static string _11_panneau_solaire;
            public static string _12_picto_neutre;
            public static string _13_isolation;
            public static string _14_climatisation;
            public static string _15_systeme_chauffage;
            public static string _16_systeme_ecs;
            public static string _17_baies_et_portes;


        }
        /// <summary>
        /// Four entries; _4_NC_Collectif follows the three graded entries as a separate number
        /// rather than a grade of its own.
        /// </summary>
        public class enum_indicateur_confort_ete_id
        {
            public static string _1_insuffisant;
            public static string _2_moyen;
            public static string _3_bon;
            public static string _4_NC_Collectif;


        }
        /// <summary>
        /// Here the prefix encodes a two-part version rather than a single index: _2_3_ stands for
        /// version 2.3 and _0_1_ for 0.1, so the first two numeric segments must be read together
        /// when matching a field to its version.
        /// </summary>
        public class enum_version_audit_id
        {
            public static string _0_1_version_de_developpement;
            public static string _1_0_version_initiale_audit;
            public static string _1_1_version_de_l_audit_mise_a_jour_pour_correspondre_avec_le_DPE_2_3;
            public static string _2_0_version_de_l_audit_contenant_les_controles_de_coherence_specifiques_pour_l_audit;
            public static string _2_1_version_de_l_audit_pour_la_fusion_de_l_audit_reglementaire_et_volontaire;
            public static string _2_2_version_de_l_audit_pour_l_integration_des_caracteristiques_travaux_et_des_fourchettes_de_couts;
            public static string _2_3_version_de_l_audit_pour_l_integration_du_nom_de_l_organisme_de_qualification;
            public static string _2_4_version_de_l_audit_compatible_dpe_2_5_controle_travaux_et_integration_de_l_audit_copro;
            /// <summary>
            /// The name contains the non-ASCII letter à, which C# accepts in identifiers, so code
            /// referring to this field must spell it with the same character and the file must be
            /// read with an encoding that keeps it.
            /// </summary>
            public static string _2_5_version_de_l_audit_compatible_dpe_2_6_pef_electricite_à_1_9;


        }
        /// <summary>
        /// Ten entries numbered 1 to 10; _10_autre closes the list and the numbering has no gaps.
        /// </summary>
        public class enum_lot_travaux_audit_id
        {
            public static string _1_murs;
            public static string _2_planchers_bas;
            public static string _3_toiture_plafond;
            public static string _4_portes_et_fenetres;
            public static string _5_systeme_de_chauffage;
            public static string _6_systeme_d_ecs;
            /// <summary>
            /// The field is spelled syteme, not systeme like its neighbours, so a reference by name
            /// has to use this exact spelling to compile.
            /// </summary>
            public static string _7_syteme_de_refroidissement;
            public static string _8_systeme_de_ventilation;
            public static string _9_energie_renouvelable;
            public static string _10_autre;


        }
        /// <summary>
        /// Three entries; the class itself places no link between these fields and the fields of
        /// the other classes in this file.
        /// </summary>
        public class enum_modele_audit_id
        {
            public static string _1_audit_reglementaire_logement;
            public static string _2_audit_volontaire_logement;
            public static string _3_audit_copro;


        }
        public partial class enum_derogation_technique_id
        {
            /// <summary>
            /// As a partial class, this entry list can be extended by another declaration of
            /// enum_derogation_technique_id; the three fields here are numbered 1 to 3.
            /// </summary>
            public static string _1_abscence_de_derogation;
            public static string _2_derogation_pour_un_ensemble_raisons_architecturales_patrimoniales_et_ou_techniques;
            /// <summary>
            /// Being static, this field is shared by every instance and every caller, like every
            /// other field declared in this file.
            /// </summary>
            public static string _3_non_applicable_audit_copro;


        }
    }
}
