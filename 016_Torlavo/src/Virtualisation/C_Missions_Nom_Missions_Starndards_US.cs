/*
 * Holds a flat set of process-wide string slots that other code in the assembly reads and writes
 * by field name, three slots per mission. The class declares 61 triples and nothing else: it has
 * no constructor, no initialisers and no methods. Every field therefore starts as null and stays
 * null until some assignment sets it. Each triple shares a mission prefix and differs only by the
 * suffixes _Lng, _Crt and _Init, and every prefix carries all three. Because the fields are
 * static, a value written once is seen by every later reader in the same process.
 */
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// With no access modifier the class is internal, and since all its members are static an
    /// instance would carry no state, so callers go through the class name.
    /// </summary>
    class C_Missions_Nom_Missions_Starndards_US
    {
        
        #region API - Nom des missions 

        /// <summary>
        /// Choisir le nom des missions STANDARDS US, dans l'ordre d'apparition 
        /// </summary>
        internal static string Amiante_DTA_Lng;
        /// <summary>
        /// A field with no initialiser holds null. String concatenation treats null as empty text,
        /// but calling a member such as Length or Trim on an unassigned field throws
        /// NullReferenceException, so a reader that may run before assignment needs a null check.
        /// </summary>
        internal static string Amiante_DTA_Crt;
        /// <summary>
        /// No field is readonly or const, so any code in the assembly may overwrite a name at any
        /// time, and the newest value is what every later reader gets.
        /// </summary>
        internal static string Amiante_DTA_Init;

        /// <summary>
        /// Amiante_DTA through Amiante_HAP are ten consecutive triples sharing the Amiante_ stem.
        /// They are unrelated fields, so setting one triple leaves the other nine as they were.
        /// </summary>
        internal static string Amiante_Vente_Lng;
        internal static string Amiante_Vente_Crt;
        internal static string Amiante_Vente_Init;

        internal static string Amiante_Strategie_Lng;
        internal static string Amiante_Strategie_Crt;
        internal static string Amiante_Strategie_Init;

        internal static string Amiante_Travaux_Lng;
        internal static string Amiante_Travaux_Crt;
        internal static string Amiante_Travaux_Init;

        internal static string Amiante_Demol_Lng;
        internal static string Amiante_Demol_Crt;
        internal static string Amiante_Demol_Init;

        internal static string Amiante_DAPP_Lng;
        internal static string Amiante_DAPP_Crt;
        internal static string Amiante_DAPP_Init;

        internal static string Amiante_CtrlP_Lng;
        internal static string Amiante_CtrlP_Crt;
        internal static string Amiante_CtrlP_Init;

        internal static string Amiante_M_Emp_Lng;
        internal static string Amiante_M_Emp_Crt;
        internal static string Amiante_M_Emp_Init;

        internal static string Amiante_ApTvx_Lng;
        internal static string Amiante_ApTvx_Crt;
        internal static string Amiante_ApTvx_Init;

        internal static string Amiante_HAP_Lng;
        internal static string Amiante_HAP_Crt;
        internal static string Amiante_HAP_Init;

        /// <summary>
        /// Diag_termites and Diag_parasites are two independent triples; nothing here copies a
        /// value from one to the other.
        /// </summary>
        internal static string Diag_termites_Lng;
        internal static string Diag_termites_Crt;
        internal static string Diag_termites_Init;

        internal static string Diag_parasites_Lng;
        internal static string Diag_parasites_Crt;
        internal static string Diag_parasites_Init;

        internal static string Metrage_Carrez_Lng;
        internal static string Metrage_Carrez_Crt;
        internal static string Metrage_Carrez_Init;

        internal static string Mesurage_Boutin_Lng;
        internal static string Mesurage_Boutin_Crt;
        internal static string Mesurage_Boutin_Init;

        /// <summary>
        /// Exposition_au_plomb_CREPTVX and Exposition_au_plomb_CREP below are distinct triples, and
        /// the shared stem gives neither one a fallback to the other.
        /// </summary>
        internal static string Exposition_au_plomb_CREPTVX_Lng;
        internal static string Exposition_au_plomb_CREPTVX_Crt;
        internal static string Exposition_au_plomb_CREPTVX_Init;

        internal static string DRIPP_Lng;
        internal static string DRIPP_Crt;
        internal static string DRIPP_Init;

        internal static string Exposition_au_plomb_CREP_Lng;
        internal static string Exposition_au_plomb_CREP_Crt;
        internal static string Exposition_au_plomb_CREP_Init;

        /// <summary>
        /// Constat_apres_travaux_CREP is a third triple carrying CREP in its name, and it is set
        /// and read on its own like the other two.
        /// </summary>
        internal static string Constat_apres_travaux_CREP_Lng;
        internal static string Constat_apres_travaux_CREP_Crt;
        internal static string Constat_apres_travaux_CREP_Init;

        internal static string Assainissement_Lng;
        internal static string Assainissement_Crt;
        internal static string Assainissement_Init;

        internal static string Piscine_Lng;
        internal static string Piscine_Crt;
        internal static string Piscine_Init;

        /// <summary>
        /// Gaz and Electricite are separate from Ctrl_Period_Gaz and Ctrl_Period_Elec further down.
        /// Assigning one of these four triples leaves the others untouched.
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

        internal static string Diagnostic_de_Performance_Energetique_Lng;
        internal static string Diagnostic_de_Performance_Energetique_Crt;
        internal static string Diagnostic_de_Performance_Energetique_Init;

        /// <summary>
        /// Code that reads this triple must use the prefix exactly as spelled here. It receives no
        /// value from the base Diagnostic_de_Performance_Energetique triple above.
        /// </summary>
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
        /// Diag_Handicape and the later Handicape triple are six distinct fields, so a name stored
        /// under one prefix is not visible through the other.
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
        /// Ctrl_Period_Gaz, Ctrl_Period_Elec and Ctrl_Period_Levage share a stem but are
        /// interleaved with other triples. A reader that walks the names must address each one by
        /// its full field name.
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
        /// RT2012_av_Travaux and RT2012_ap_Travaux differ only by av and ap, and each holds its own
        /// three values.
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
        /// HomeInspection and its _4PT, _Wind and _Mold variants are four independent triples that
        /// close the list. Filling the base triple does not fill the variants.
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

        /// <summary>
        /// A new mission needs all three suffixed fields so that every prefix keeps its full set of
        /// _Lng, _Crt and _Init. A prefix missing one suffix breaks the pattern the rest of the
        /// class follows.
        /// </summary>
        internal static string HomeInspection_Mold_Lng;
        internal static string HomeInspection_Mold_Crt;
        internal static string HomeInspection_Mold_Init;
        #endregion
    }
}
