/*
 * Holds a flat set of process-wide string slots, three per entry, and every prefix carries the
 * same three suffixes: _Lng, _Crt and _Init. The class has no methods and no initializers, so
 * every field starts as null and only has a value after code elsewhere in the assembly assigns it.
 * Any read before that assignment sees null. The fields are internal static and not readonly, so
 * there is a single shared copy that any code in the assembly can read or overwrite at any time,
 * with no locking around it.
 */
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// The class has no access modifier, so it is internal. It is not marked static, so it can be
    /// instantiated, but an instance carries no state of its own. Each prefix declares exactly one
    /// _Lng, one _Crt and one _Init field, so a new entry should add all three to keep that pattern
    /// intact for code that reads them together.
    /// </summary>
    class C_Missions_Nom_Missions_Starndards_ES
    {
        /// <summary>
        /// None of these fields has an initializer, so each holds null until assigned. For example,
        /// reading Amiante_DTA_Lng.Length before anything sets the field throws a
        /// NullReferenceException, so callers must handle null or make sure assignment runs first.
        /// </summary>
        internal static string Amiante_DTA_Lng;
        internal static string Amiante_DTA_Crt;
        internal static string Amiante_DTA_Init;
        
        /// <summary>
        /// Each Amiante_ triple is a separate set of fields with no shared storage. Setting
        /// Amiante_DTA_Crt leaves Amiante_Vente_Crt and every other Crt field unchanged.
        /// </summary>
        internal static string Amiante_Vente_Lng;
        internal static string Amiante_Vente_Crt;
        internal static string Amiante_Vente_Init;
        
        internal static string Amiante_Travaux_Lng;
        internal static string Amiante_Travaux_Crt;
        internal static string Amiante_Travaux_Init;
        
        internal static string Amiante_Demol_Lng;
        internal static string Amiante_Demol_Crt;
        internal static string Amiante_Demol_Init;
        
        internal static string Amiante_ApTvx_Lng;
        internal static string Amiante_ApTvx_Crt;
        internal static string Amiante_ApTvx_Init;
        
        internal static string Amiante_HAP_Lng;
        internal static string Amiante_HAP_Crt;
        internal static string Amiante_HAP_Init;

        /// <summary>
        /// The Amiante_ group continues through Amiante_Strategie. These entries are independent of
        /// the earlier Amiante_ ones and start as null like every other field.
        /// </summary>
        internal static string Amiante_CtrlP_Lng;
        internal static string Amiante_CtrlP_Crt;
        internal static string Amiante_CtrlP_Init;

        internal static string Amiante_M_Emp_Lng;
        internal static string Amiante_M_Emp_Crt;
        internal static string Amiante_M_Emp_Init;

        internal static string Amiante_DAPP_Lng;
        internal static string Amiante_DAPP_Crt;
        internal static string Amiante_DAPP_Init;

        internal static string Amiante_Strategie_Lng;
        internal static string Amiante_Strategie_Crt;
        internal static string Amiante_Strategie_Init;
        
        /// <summary>
        /// Diag_termites and Diag_parasites are two distinct triples. Assigning one leaves the
        /// other null.
        /// </summary>
        internal static string Diag_termites_Lng;
        internal static string Diag_termites_Crt;
        internal static string Diag_termites_Init;
        
        internal static string Diag_parasites_Lng;
        internal static string Diag_parasites_Crt;
        internal static string Diag_parasites_Init;
        
        /// <summary>
        /// Metrage_Carrez and Mesurage_Boutin are separate entries despite their similar wording.
        /// Each has its own three fields.
        /// </summary>
        internal static string Metrage_Carrez_Lng;
        internal static string Metrage_Carrez_Crt;
        internal static string Metrage_Carrez_Init;
        
        internal static string Mesurage_Boutin_Lng;
        internal static string Mesurage_Boutin_Crt;
        internal static string Mesurage_Boutin_Init;

        internal static string DRIPP_Lng;
        internal static string DRIPP_Crt;
        internal static string DRIPP_Init;

        internal static string Constat_apres_travaux_CREP_Lng;
        internal static string Constat_apres_travaux_CREP_Crt;
        internal static string Constat_apres_travaux_CREP_Init;

        /// <summary>
        /// Exposition_au_plomb_CREPTVX is a different triple from Exposition_au_plomb_CREP declared
        /// just below. The text Exposition_au_plomb_CREP is a prefix of the CREPTVX names, so
        /// selecting fields by how their names start would pick up both.
        /// </summary>
        internal static string Exposition_au_plomb_CREPTVX_Lng;
        internal static string Exposition_au_plomb_CREPTVX_Crt;
        internal static string Exposition_au_plomb_CREPTVX_Init;
        

        internal static string Exposition_au_plomb_CREP_Lng;
        internal static string Exposition_au_plomb_CREP_Crt;
        internal static string Exposition_au_plomb_CREP_Init;
        
        internal static string Assainissement_Lng;
        internal static string Assainissement_Crt;
        internal static string Assainissement_Init;
        
        internal static string Piscine_Lng;
        internal static string Piscine_Crt;
        internal static string Piscine_Init;
        
        /// <summary>
        /// Gaz and Electricite are independent of Ctrl_Period_Gaz and Ctrl_Period_Elec further
        /// down. Setting one of these fields does not set its similarly named counterpart.
        /// </summary>
        internal static string Gaz_Lng;
        internal static string Gaz_Crt;
        internal static string Gaz_Init;
        
        internal static string Electricite_Lng;
        internal static string Electricite_Crt;
        internal static string Electricite_Init;
        
        internal static string PPPT_Lng;
        internal static string PPPT_Crt;
        internal static string PPPT_Init;

        internal static string D_Technique_SRU_Lng;
        internal static string D_Technique_SRU_Crt;
        internal static string D_Technique_SRU_Init;

        /// <summary>
        /// The plain Diagnostic_de_Performance_Energetique triple and the _Guadloupe triple below
        /// it do not share values. A value assigned to one is not seen through the other.
        /// </summary>
        internal static string Diagnostic_de_Performance_Energetique_Lng;
        internal static string Diagnostic_de_Performance_Energetique_Crt;
        internal static string Diagnostic_de_Performance_Energetique_Init;

        internal static string Diagnostic_de_Performance_Energetique_Guadloupe_Lng;
        internal static string Diagnostic_de_Performance_Energetique_Guadloupe_Crt;
        internal static string Diagnostic_de_Performance_Energetique_Guadloupe_Init;

        internal static string Pret_a_taux_zero_Lng;
        internal static string Pret_a_taux_zero_Crt;
        internal static string Pret_a_taux_zero_Init;

        internal static string Etat_des_Risques_Naturels_Miniers_et_Technologiques_Lng;
        internal static string Etat_des_Risques_Naturels_Miniers_et_Technologiques_Crt;
        internal static string Etat_des_Risques_Naturels_Miniers_et_Technologiques_Init;

        internal static string CertifHabilitabilite_Lng;
        internal static string CertifHabilitabilite_Crt;
        internal static string CertifHabilitabilite_Init;

        internal static string Etat_des_lieux_Lng;
        internal static string Etat_des_lieux_Crt;
        internal static string Etat_des_lieux_Init;

        internal static string Diag_plomb_dans_l_eau_Lng;
        internal static string Diag_plomb_dans_l_eau_Crt;
        internal static string Diag_plomb_dans_l_eau_Init;

        internal static string Ascenseur_Lng;
        internal static string Ascenseur_Crt;
        internal static string Ascenseur_Init;

        internal static string Radon_Lng;
        internal static string Radon_Crt;
        internal static string Radon_Init;

        internal static string Incendie_Lng;
        internal static string Incendie_Crt;
        internal static string Incendie_Init;

        /// <summary>
        /// Diag_Handicape is a separate triple from Handicape, which is declared further down. Each
        /// must be assigned on its own.
        /// </summary>
        internal static string Diag_Handicape_Lng;
        internal static string Diag_Handicape_Crt;
        internal static string Diag_Handicape_Init;

        internal static string Diag_Performance_Numerique_Lng;
        internal static string Diag_Performance_Numerique_Crt;
        internal static string Diag_Performance_Numerique_Init;

        internal static string Infiltrometrie_Lng;
        internal static string Infiltrometrie_Crt;
        internal static string Infiltrometrie_Init;

        internal static string Gestion_Dechets_Lng;
        internal static string Gestion_Dechets_Crt;
        internal static string Gestion_Dechets_Init;

        internal static string Tantiemes_de_copro_Lng;
        internal static string Tantiemes_de_copro_Crt;
        internal static string Tantiemes_de_copro_Init;

        internal static string Ctrl_Climatisation_Lng;
        internal static string Ctrl_Climatisation_Crt;
        internal static string Ctrl_Climatisation_Init;

        /// <summary>
        /// The Ctrl_Period_ entries are interleaved with other entries. Declaration order has no
        /// effect on the values, since no field here has an initializer and nothing in this class
        /// reads the fields by position.
        /// </summary>
        internal static string Ctrl_Period_Gaz_Lng;
        internal static string Ctrl_Period_Gaz_Crt;
        internal static string Ctrl_Period_Gaz_Init;

        internal static string Risques_Professionnels_Lng;
        internal static string Risques_Professionnels_Crt;
        internal static string Risques_Professionnels_Init;

        internal static string Ctrl_Period_Elec_Lng;
        internal static string Ctrl_Period_Elec_Crt;
        internal static string Ctrl_Period_Elec_Init;

        internal static string Bateval_Lng;
        internal static string Bateval_Crt;
        internal static string Bateval_Init;

        internal static string Ctrl_Period_Levage_Lng;
        internal static string Ctrl_Period_Levage_Crt;
        internal static string Ctrl_Period_Levage_Init;

        internal static string Hotel_Lng;
        internal static string Hotel_Crt;
        internal static string Hotel_Init;

        internal static string Handicape_Lng;
        internal static string Handicape_Crt;
        internal static string Handicape_Init;

        internal static string Logement_Decent_Lng;
        internal static string Logement_Decent_Crt;
        internal static string Logement_Decent_Init;

        /// <summary>
        /// Residence_de_tourisme and Village_en_residence_de_tourisme, declared below, are distinct
        /// triples. The shared words in their names link no values.
        /// </summary>
        internal static string Residence_de_tourisme_Lng;
        internal static string Residence_de_tourisme_Crt;
        internal static string Residence_de_tourisme_Init;

        internal static string Camping_Lng;
        internal static string Camping_Crt;
        internal static string Camping_Init;

        internal static string Residence_de_loisir_Lng;
        internal static string Residence_de_loisir_Crt;
        internal static string Residence_de_loisir_Init;

        internal static string Village_de_vacances_Lng;
        internal static string Village_de_vacances_Crt;
        internal static string Village_de_vacances_Init;

        internal static string Residence_meublee_Lng;
        internal static string Residence_meublee_Crt;
        internal static string Residence_meublee_Init;

        internal static string Village_en_residence_de_tourisme_Lng;
        internal static string Village_en_residence_de_tourisme_Crt;
        internal static string Village_en_residence_de_tourisme_Init;

        /// <summary>
        /// RT2012_av_Travaux and RT2012_ap_Travaux are two independent triples. Each starts null
        /// until assigned.
        /// </summary>
        internal static string RT2012_av_Travaux_Lng;
        internal static string RT2012_av_Travaux_Crt;
        internal static string RT2012_av_Travaux_Init;

        internal static string RT2012_ap_Travaux_Lng;
        internal static string RT2012_ap_Travaux_Crt;
        internal static string RT2012_ap_Travaux_Init;

        internal static string MdlInterne_Lng;
        internal static string MdlInterne_Crt;
        internal static string MdlInterne_Init;

        /// <summary>
        /// HomeInspection and its _4PT, _Wind and _Mold variants are four separate triples.
        /// Assigning the base entry leaves all three variants null.
        /// </summary>
        internal static string HomeInspection_Lng;
        internal static string HomeInspection_Crt;
        internal static string HomeInspection_Init;

        internal static string HomeInspection_4PT_Lng;
        internal static string HomeInspection_4PT_Crt;
        internal static string HomeInspection_4PT_Init;

        internal static string HomeInspection_Wind_Lng;
        internal static string HomeInspection_Wind_Crt;
        internal static string HomeInspection_Wind_Init;

        internal static string HomeInspection_Mold_Lng;
        internal static string HomeInspection_Mold_Crt;
        internal static string HomeInspection_Mold_Init;
       
	}
}
