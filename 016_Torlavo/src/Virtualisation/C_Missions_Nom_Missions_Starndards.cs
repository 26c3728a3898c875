/*
 * Builds a fixed catalogue of mission labels as internal static strings. Each mission has three
 * fields, with the suffixes _Lng, _Crt and _Init, and the static constructor fills them all once.
 * Every value is the result of F_Trad.L called with a French literal and sEcrireTraduction set to
 * false, so whatever F_Trad.L returns when the class is first touched is what every later reader
 * sees. Nothing here reads the fields back or ties the three strings of a mission together beyond
 * their shared name prefix; callers pick a field by name. The fields are not readonly, so any code
 * in the assembly can overwrite one after initialisation.
 */
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Declared without an access modifier, so the class is internal and only this assembly can
    /// reach it. It has no instance members. Because it declares an explicit static constructor,
    /// the runtime runs that constructor exactly once, just before the first access to any of its
    /// static fields, rather than at an earlier moment of its own choosing.
    /// </summary>
    class C_Missions_Nom_Missions_Starndards
    {
        /// <summary>
        /// First field of a _Lng, _Crt, _Init triple; every mission below follows the same pattern
        /// of three adjacent fields sharing a prefix. A new mission needs all three declarations
        /// plus three matching assignments in the static constructor, since a field with no
        /// assignment silently stays null and the compiler does not flag it.
        /// </summary>
        internal static string Amiante_DTA_Lng;

        /// <summary>
        /// The _Crt fields are assigned in the constructor in the same sequence as they are
        /// declared here; keeping declarations and assignments in step is the only thing that makes
        /// a forgotten assignment visible when reading the file.
        /// </summary>
        internal static string Amiante_DTA_Crt;

        /// <summary>
        /// The _Init fields take the third string of each mission. The literals assigned below
        /// range from a single letter to whole phrases and sometimes contain spaces, so a consumer
        /// cannot assume a fixed length or a single token.
        /// </summary>
        internal static string Amiante_DTA_Init;

        internal static string Amiante_Vente_Lng;

        internal static string Amiante_Vente_Crt;

        internal static string Amiante_Vente_Init;

        internal static string Amiante_Travaux_Lng;

        internal static string Amiante_Travaux_Crt;

        internal static string Amiante_Travaux_Init;

        internal static string Amiante_Demol_Lng;

        internal static string Amiante_Demol_Crt;

        internal static string Amiante_Demol_Init;

        internal static string Amiante_DAPP_Lng;

        internal static string Amiante_DAPP_Crt;

        internal static string Amiante_DAPP_Init;

        internal static string Amiante_HAP_Lng;

        internal static string Amiante_HAP_Crt;

        internal static string Amiante_HAP_Init;

        internal static string Amiante_CtrlP_Lng;

        internal static string Amiante_CtrlP_Crt;

        internal static string Amiante_CtrlP_Init;

        internal static string Amiante_Strategie_Lng;

        internal static string Amiante_Strategie_Crt;

        internal static string Amiante_Strategie_Init;

        internal static string Amiante_M_Emp_Lng;

        internal static string Amiante_M_Emp_Crt;

        internal static string Amiante_M_Emp_Init;

        /// <summary>
        /// Same three-field pattern as the triples above; the prefix is the only link between a
        /// mission's _Lng, _Crt and _Init values, and renaming one field of a triple without the
        /// other two breaks that convention.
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

        internal static string Exposition_au_plomb_CREP_Lng;

        internal static string Exposition_au_plomb_CREP_Crt;

        internal static string Exposition_au_plomb_CREP_Init;

        internal static string Assainissement_Lng;

        internal static string Assainissement_Crt;

        internal static string Assainissement_Init;

        internal static string Piscine_Lng;

        internal static string Piscine_Crt;

        internal static string Piscine_Init;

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

        internal static string Pret_a_taux_zero_Lng;

        internal static string Pret_a_taux_zero_Crt;

        internal static string Pret_a_taux_zero_Init;

        internal static string Etat_des_Risques_Naturels_Miniers_et_Technologiques_Lng;

        internal static string Etat_des_Risques_Naturels_Miniers_et_Technologiques_Crt;

        internal static string Etat_des_Risques_Naturels_Miniers_et_Technologiques_Init;

        /// <summary>
        /// The identifier spelling here is what callers must use, whatever the assigned text says;
        /// the field name and its literal are independent of each other.
        /// </summary>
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

        internal static string Diag_Handicape_Lng;

        internal static string Diag_Handicape_Crt;

        internal static string Diag_Handicape_Init;

        internal static string DRIPP_Lng;

        internal static string DRIPP_Crt;

        internal static string DRIPP_Init;

        internal static string Constat_apres_travaux_CREP_Lng;

        internal static string Constat_apres_travaux_CREP_Crt;

        internal static string Constat_apres_travaux_CREP_Init;

        internal static string Exposition_au_plomb_CREPTVX_Lng;

        internal static string Exposition_au_plomb_CREPTVX_Crt;

        internal static string Exposition_au_plomb_CREPTVX_Init;

        internal static string Diag_Performance_Numerique_Lng;

        internal static string Diag_Performance_Numerique_Crt;

        internal static string Diag_Performance_Numerique_Init;

        internal static string Infiltrometrie_Lng;

        internal static string Infiltrometrie_Crt;

        internal static string Infiltrometrie_Init;

        internal static string Amiante_ApTvx_Lng;

        internal static string Amiante_ApTvx_Crt;

        internal static string Amiante_ApTvx_Init;

        internal static string Gestion_Dechets_Lng;

        internal static string Gestion_Dechets_Crt;

        internal static string Gestion_Dechets_Init;

        internal static string Tantiemes_de_copro_Lng;

        internal static string Tantiemes_de_copro_Crt;

        internal static string Tantiemes_de_copro_Init;

        internal static string Ctrl_Climatisation_Lng;

        internal static string Ctrl_Climatisation_Crt;

        internal static string Ctrl_Climatisation_Init;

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

        internal static string Handicape_Lng;

        internal static string Handicape_Crt;

        internal static string Handicape_Init;

        internal static string Logement_Decent_Lng;

        internal static string Logement_Decent_Crt;

        internal static string Logement_Decent_Init;

        internal static string Hotel_Lng;

        internal static string Hotel_Crt;

        internal static string Hotel_Init;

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
        /// This triple and the next one are declared and assigned as separate fields, so callers
        /// can refer to them independently even where the literals they receive match.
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

        /// <summary>
        /// Last declared field; the constructor also assigns the HomeInspection_Mold triple last,
        /// so a mission added after it should have its three assignments appended at the end of the
        /// constructor to keep both lists in the same order.
        /// </summary>
        internal static string HomeInspection_Mold_Init;

        /// <summary>
        /// Runs once per application domain, on the first read or write of any field. If several
        /// threads touch the class at the same time, the runtime lets one run this body and makes
        /// the others wait until it finishes. The assignments execute top to bottom, so while the
        /// body is running, fields further down are still null. If any F_Trad.L call throws, the
        /// runtime wraps the exception in a TypeInitializationException, and every later access to
        /// this class throws again, leaving no field usable.
        /// </summary>
        static C_Missions_Nom_Missions_Starndards()
        {
            // Every call passes the same named argument, sEcrireTraduction: false, so the literal
            // is the only per-field input. The returned string is stored as is, with no trimming
            // or null check, so a null from F_Trad.L would end up in the field unchanged. Any
            // state F_Trad.L depends on must be ready before this class is first touched, because
            // the result is never recomputed afterwards.
            Amiante_DTA_Lng = F_Trad.L("Recherche d\'amiante  Dossier Technique Amiante", sEcrireTraduction: false);
            Amiante_DTA_Crt = F_Trad.L("Recherche d\'amiante  DTA", sEcrireTraduction: false);
            Amiante_DTA_Init = F_Trad.L("", sEcrireTraduction: false);
            Amiante_Vente_Lng = F_Trad.L("Recherche d\'amiante  Dossier Technique Amiante", sEcrireTraduction: false);
            Amiante_Vente_Crt = F_Trad.L("Recherche d\'amiante  DTA", sEcrireTraduction: false);
            Amiante_Vente_Init = F_Trad.L("", sEcrireTraduction: false);
            // Literals from here on contain accented letters such as é. They compile to ordinary
            // UTF-16 strings only if the source file keeps its encoding, so saving it under
            // another encoding could alter the characters passed to F_Trad.L.
            Amiante_Travaux_Lng = F_Trad.L("Diag amiante avant travaux ou Mission Repérage", sEcrireTraduction: false);
            Amiante_Travaux_Crt = F_Trad.L("Diag amiante AvTvx ou Mission Repérage", sEcrireTraduction: false);
            Amiante_Travaux_Init = F_Trad.L("", sEcrireTraduction: false);
            Amiante_Demol_Lng = F_Trad.L("Diag amiante avant travaux ou mission repérage", sEcrireTraduction: false);
            Amiante_Demol_Crt = F_Trad.L("Diag.amiante ApTvx ou Mission repérage", sEcrireTraduction: false);
            Amiante_Demol_Init = F_Trad.L("", sEcrireTraduction: false);
            Amiante_DAPP_Lng = F_Trad.L("Diag amiante Programme Amélioration Propriétaires", sEcrireTraduction: false);
            Amiante_DAPP_Crt = F_Trad.L("Diag amiante Programme PPPP", sEcrireTraduction: false);
            Amiante_DAPP_Init = F_Trad.L("", sEcrireTraduction: false);
            Amiante_HAP_Lng = F_Trad.L("Mesure Fibres Amiante Habitation Air Peinte", sEcrireTraduction: false);
            Amiante_HAP_Crt = F_Trad.L("Mesure FA AHAP", sEcrireTraduction: false);
            Amiante_HAP_Init = F_Trad.L("", sEcrireTraduction: false);
            Amiante_CtrlP_Lng = F_Trad.L("Amiante Contrôle périodique Fibres Amiante (ERP ou Habitation)", sEcrireTraduction: false);
            Amiante_CtrlP_Crt = F_Trad.L("Amiante Contrôle périodique res.A", sEcrireTraduction: false);
            Amiante_CtrlP_Init = F_Trad.L("", sEcrireTraduction: false);
            Amiante_Strategie_Lng = F_Trad.L("Amiante Contrôle STratégique ERP 366-369 ou RPD 375-376", sEcrireTraduction: false);
            Amiante_Strategie_Crt = F_Trad.L("Amiante Strategie etablissement", sEcrireTraduction: false);
            // Amiante_Strategie_Init is the first _Init in the sequence to receive a one-letter
            // literal. The _Init values do not follow a fixed width, and later ones run from one
            // to several characters.
            Amiante_Strategie_Init = F_Trad.L("C", sEcrireTraduction: false);
            Amiante_M_Emp_Lng = F_Trad.L("Diag Amiante avant travaux ou démolition Mission Tous Matériaux (MTM)", sEcrireTraduction: false);
            Amiante_M_Emp_Crt = F_Trad.L("Diag Amiante AvTvx ou Dmol MTM F6797-2", sEcrireTraduction: false);
            Amiante_M_Emp_Init = F_Trad.L("", sEcrireTraduction: false);
            Diag_termites_Lng = F_Trad.L("Diag Parasites Xylophages 66930-39(version fevrier 2011) 66930-4(fev 2016)", sEcrireTraduction: false);
            Diag_termites_Crt = F_Trad.L("Diag parasites xylophages Termites et WAO", sEcrireTraduction: false);
            Diag_termites_Init = F_Trad.L("", sEcrireTraduction: false);
            Diag_parasites_Lng = F_Trad.L("Diag Parasites Xylophages 153 et 171", sEcrireTraduction: false);
            Diag_parasites_Crt = F_Trad.L("Diag parasites xylophages", sEcrireTraduction: false);
            Diag_parasites_Init = F_Trad.L("wao", sEcrireTraduction: false);
            // For Metrage_Carrez, and for many missions after it, the _Lng and _Crt literals are
            // identical. A screen that shows both side by side will therefore repeat the same
            // text, and comparing the two fields does not show which variant a value came from.
            Metrage_Carrez_Lng = F_Trad.L("Mesurage Carrez", sEcrireTraduction: false);
            Metrage_Carrez_Crt = F_Trad.L("Mesurage Carrez", sEcrireTraduction: false);
            Metrage_Carrez_Init = F_Trad.L("MC", sEcrireTraduction: false);
            Mesurage_Boutin_Lng = F_Trad.L("Mesurage Loi Boutin PNLHP", sEcrireTraduction: false);
            Mesurage_Boutin_Crt = F_Trad.L("Mesurage Boutin PHLNP", sEcrireTraduction: false);
            Mesurage_Boutin_Init = F_Trad.L("MB", sEcrireTraduction: false);
            Exposition_au_plomb_CREP_Lng = F_Trad.L("Exposition au plomb CREP", sEcrireTraduction: false);
            Exposition_au_plomb_CREP_Crt = F_Trad.L("CREP", sEcrireTraduction: false);
            Exposition_au_plomb_CREP_Init = F_Trad.L("CREP", sEcrireTraduction: false);
            Assainissement_Lng = F_Trad.L("Diag Assainissement", sEcrireTraduction: false);
            Assainissement_Crt = F_Trad.L("Assainissement", sEcrireTraduction: false);
            Assainissement_Init = F_Trad.L("ASS", sEcrireTraduction: false);
            Piscine_Lng = F_Trad.L("Diag Securite Piscine", sEcrireTraduction: false);
            Piscine_Crt = F_Trad.L("Diag Piscine", sEcrireTraduction: false);
            Piscine_Init = F_Trad.L("P", sEcrireTraduction: false);
            // All three Gaz fields receive the same literal, so Gaz_Init is as long as Gaz_Lng.
            // PPPT follows the same pattern a few lines further down. Anything that lays out _Init
            // values in a narrow space has to cope with full phrases.
            Gaz_Lng = F_Trad.L("Diag GAZ", sEcrireTraduction: false);
            Gaz_Crt = F_Trad.L("Diag GAZ", sEcrireTraduction: false);
            Gaz_Init = F_Trad.L("Diag GAZ", sEcrireTraduction: false);
            // Electricite_Lng's literal carries an accented letter that Electricite_Crt's lacks.
            // The two inputs to F_Trad.L therefore differ by one character even though they read
            // alike, and an ordinal comparison of the literals would not match.
            Electricite_Lng = F_Trad.L("Diag Electricité", sEcrireTraduction: false);
            Electricite_Crt = F_Trad.L("Diag Electricite", sEcrireTraduction: false);
            Electricite_Init = F_Trad.L("", sEcrireTraduction: false);
            PPPT_Lng = F_Trad.L("Diag Plomb", sEcrireTraduction: false);
            PPPT_Crt = F_Trad.L("Diag Plomb", sEcrireTraduction: false);
            PPPT_Init = F_Trad.L("Diag Plomb", sEcrireTraduction: false);
            D_Technique_SRU_Lng = F_Trad.L("Diag Technique Loi SRU", sEcrireTraduction: false);
            D_Technique_SRU_Crt = F_Trad.L("Diag Tech SRU", sEcrireTraduction: false);
            D_Technique_SRU_Init = F_Trad.L("DTS", sEcrireTraduction: false);
            Diagnostic_de_Performance_Energetique_Lng = F_Trad.L("Diag performance Energetique", sEcrireTraduction: false);
            Diagnostic_de_Performance_Energetique_Crt = F_Trad.L("DPE", sEcrireTraduction: false);
            Diagnostic_de_Performance_Energetique_Init = F_Trad.L("DPE", sEcrireTraduction: false);
            Pret_a_taux_zero_Lng = F_Trad.L("Diag PTZ+ Pret a Taux Zero avec Effort de Construction", sEcrireTraduction: false);
            Pret_a_taux_zero_Crt = F_Trad.L("Diag PTZ+", sEcrireTraduction: false);
            Pret_a_taux_zero_Init = F_Trad.L("PTZ+", sEcrireTraduction: false);
            Etat_des_Risques_Naturels_Miniers_et_Technologiques_Lng = F_Trad.L("Etat des risques Naturels Miniers et Technologiques", sEcrireTraduction: false);
            Etat_des_Risques_Naturels_Miniers_et_Technologiques_Crt = F_Trad.L("Etat des risques", sEcrireTraduction: false);
            Etat_des_Risques_Naturels_Miniers_et_Technologiques_Init = F_Trad.L("ERI", sEcrireTraduction: false);
            // This literal writes a bare apostrophe, while neighbours such as
            // Diag_plomb_dans_l_eau_Lng write the escape sequence \'. In a C# regular string
            // literal, both forms yield the same single-quote character, so either spelling passes
            // identical text to F_Trad.L.
            CertifHabilitabilite_Lng = F_Trad.L("Certificat d'Habitabilité", sEcrireTraduction: false);
            CertifHabilitabilite_Crt = F_Trad.L("Certificat d'Habitabilité", sEcrireTraduction: false);
            CertifHabilitabilite_Init = F_Trad.L("", sEcrireTraduction: false);
            Etat_des_lieux_Lng = F_Trad.L("Etat des lieux", sEcrireTraduction: false);
            Etat_des_lieux_Crt = F_Trad.L("Etat des lieux", sEcrireTraduction: false);
            Etat_des_lieux_Init = F_Trad.L("", sEcrireTraduction: false);
            Diag_plomb_dans_l_eau_Lng = F_Trad.L("Diag plomb dans l\'eau", sEcrireTraduction: false);
            Diag_plomb_dans_l_eau_Crt = F_Trad.L("Diag plomb dans l\'eau", sEcrireTraduction: false);
            Diag_plomb_dans_l_eau_Init = F_Trad.L("DPE", sEcrireTraduction: false);
            Ascenseur_Lng = F_Trad.L("Diag Sécurité Ascenseur", sEcrireTraduction: false);
            Ascenseur_Crt = F_Trad.L("Diag Securite Asc", sEcrireTraduction: false);
            Ascenseur_Init = F_Trad.L("SA", sEcrireTraduction: false);
            Radon_Lng = F_Trad.L("Diag Radon", sEcrireTraduction: false);
            Radon_Crt = F_Trad.L("Diag Radon", sEcrireTraduction: false);
            Radon_Init = F_Trad.L("RAD", sEcrireTraduction: false);
            Incendie_Lng = F_Trad.L("Diag Incendie", sEcrireTraduction: false);
            Incendie_Crt = F_Trad.L("Diag Incendie", sEcrireTraduction: false);
            Incendie_Init = F_Trad.L("Inc", sEcrireTraduction: false);
            Diag_Handicape_Lng = F_Trad.L("Diag Accessibilité Handicapés aux bâtiments existants", sEcrireTraduction: false);
            Diag_Handicape_Crt = F_Trad.L("Diag Accessibilité Bat Existant", sEcrireTraduction: false);
            Diag_Handicape_Init = F_Trad.L("DAH", sEcrireTraduction: false);
            // A literal may include parentheses and abbreviations in capitals. The text is passed
            // through whole, with no parsing or splitting of the part in brackets.
            DRIPP_Lng = F_Trad.L("Diag Plomb sans facturation Déclaration de Risque d\'accessibilité au Plomb (DRIAP)", sEcrireTraduction: false);
            DRIPP_Crt = F_Trad.L("Diag Plomb DRIPP sans facturation", sEcrireTraduction: false);
            DRIPP_Init = F_Trad.L("DPE", sEcrireTraduction: false);
            Constat_apres_travaux_CREP_Lng = F_Trad.L("Constat Risque d\'Exposition au Plomb Après Travaux", sEcrireTraduction: false);
            Constat_apres_travaux_CREP_Crt = F_Trad.L("Constat Risque Exposition Plomb AT", sEcrireTraduction: false);
            Constat_apres_travaux_CREP_Init = F_Trad.L("DPE", sEcrireTraduction: false);
            Exposition_au_plomb_CREPTVX_Lng = F_Trad.L("Expo au Plomb CREP Avec Facturation DRIAP", sEcrireTraduction: false);
            Exposition_au_plomb_CREPTVX_Crt = F_Trad.L("CREP Avec DRIAP", sEcrireTraduction: false);
            // Exposition_au_plomb_CREPTVX_Init gets a literal with an embedded space. Code that
            // splits _Init values on whitespace, or uses them as single tokens, would treat it as
            // two words.
            Exposition_au_plomb_CREPTVX_Init = F_Trad.L("CREPT DRIAP", sEcrireTraduction: false);
            Diag_Performance_Numerique_Lng = F_Trad.L("Diag Performance Numérique", sEcrireTraduction: false);
            Diag_Performance_Numerique_Crt = F_Trad.L("Diag Performance Numérique", sEcrireTraduction: false);
            Diag_Performance_Numerique_Init = F_Trad.L("DPN", sEcrireTraduction: false);
            Infiltrometrie_Lng = F_Trad.L("Mesure D\'Infiltrométrie", sEcrireTraduction: false);
            Infiltrometrie_Crt = F_Trad.L("Mesure D\'Infiltrométrie", sEcrireTraduction: false);
            Infiltrometrie_Init = F_Trad.L("T", sEcrireTraduction: false);
            Amiante_ApTvx_Lng = F_Trad.L("Repérage Amiante Avant travaux AvTvx", sEcrireTraduction: false);
            Amiante_ApTvx_Crt = F_Trad.L("Repérage Amiante AvTvx", sEcrireTraduction: false);
            Amiante_ApTvx_Init = F_Trad.L("RA", sEcrireTraduction: false);
            Gestion_Dechets_Lng = F_Trad.L("Diag Gestion des Déchets", sEcrireTraduction: false);
            Gestion_Dechets_Crt = F_Trad.L("Diag Gestion des Dechets", sEcrireTraduction: false);
            Gestion_Dechets_Init = F_Trad.L("DAD", sEcrireTraduction: false);
            Tantiemes_de_copro_Lng = F_Trad.L("Tantièmes de copropriété", sEcrireTraduction: false);
            Tantiemes_de_copro_Crt = F_Trad.L("Tantièmes de copropriété", sEcrireTraduction: false);
            Tantiemes_de_copro_Init = F_Trad.L("DPE", sEcrireTraduction: false);
            Ctrl_Climatisation_Lng = F_Trad.L("Contrôle annuel du réseau d\'eau de refroidissement", sEcrireTraduction: false);
            Ctrl_Climatisation_Crt = F_Trad.L("Contrôle annuel du réseau d\'eau de refroidissement", sEcrireTraduction: false);
            Ctrl_Climatisation_Init = F_Trad.L("CAREF", sEcrireTraduction: false);
            Ctrl_Period_Gaz_Lng = F_Trad.L("Contrôle périodique d\'installation de chauffage au gaz", sEcrireTraduction: false);
            Ctrl_Period_Gaz_Crt = F_Trad.L("Contrôle périodique d\'installation de chauffage au gaz", sEcrireTraduction: false);
            Ctrl_Period_Gaz_Init = F_Trad.L("CPICG", sEcrireTraduction: false);
            Risques_Professionnels_Lng = F_Trad.L("Evaluation des risques professionnels", sEcrireTraduction: false);
            Risques_Professionnels_Crt = F_Trad.L("Evaluation des risques professionnels", sEcrireTraduction: false);
            Risques_Professionnels_Init = F_Trad.L("DUERP", sEcrireTraduction: false);
            Ctrl_Period_Elec_Lng = F_Trad.L("Contrôle périodique d\'installation électrique", sEcrireTraduction: false);
            Ctrl_Period_Elec_Crt = F_Trad.L("Contrôle périodique d\'installation électrique", sEcrireTraduction: false);
            Ctrl_Period_Elec_Init = F_Trad.L("CPIE", sEcrireTraduction: false);
            // For Bateval, the _Lng and _Crt fields share one literal, and only _Init gets a
            // different, shorter text. Many of the later missions use this layout too.
            Bateval_Lng = F_Trad.L("Bateval", sEcrireTraduction: false);
            Bateval_Crt = F_Trad.L("Bateval", sEcrireTraduction: false);
            Bateval_Init = F_Trad.L("BV", sEcrireTraduction: false);
            Ctrl_Period_Levage_Lng = F_Trad.L("Contrôle Périodique Ascenseurs", sEcrireTraduction: false);
            Ctrl_Period_Levage_Crt = F_Trad.L("Contrôle Périodique Ascenseurs", sEcrireTraduction: false);
            Ctrl_Period_Levage_Init = F_Trad.L("COP", sEcrireTraduction: false);
            Handicape_Lng = F_Trad.L("Contrôle accesibilité Handicapé", sEcrireTraduction: false);
            Handicape_Crt = F_Trad.L("Contrôle accesibilité Handicapé", sEcrireTraduction: false);
            Handicape_Init = F_Trad.L("CAH", sEcrireTraduction: false);
            Logement_Decent_Lng = F_Trad.L("Logement décent", sEcrireTraduction: false);
            Logement_Decent_Crt = F_Trad.L("Logement décent", sEcrireTraduction: false);
            Logement_Decent_Init = F_Trad.L("LD", sEcrireTraduction: false);
            Hotel_Lng = F_Trad.L("Hotel", sEcrireTraduction: false);
            Hotel_Crt = F_Trad.L("Hotel", sEcrireTraduction: false);
            Hotel_Init = F_Trad.L("H", sEcrireTraduction: false);
            Residence_de_tourisme_Lng = F_Trad.L("Residence de tourisme", sEcrireTraduction: false);
            Residence_de_tourisme_Crt = F_Trad.L("Residence de tourisme", sEcrireTraduction: false);
            Residence_de_tourisme_Init = F_Trad.L("RT", sEcrireTraduction: false);
            Camping_Lng = F_Trad.L("Camping", sEcrireTraduction: false);
            Camping_Crt = F_Trad.L("Camping", sEcrireTraduction: false);
            Camping_Init = F_Trad.L("Cp", sEcrireTraduction: false);
            Residence_de_loisir_Lng = F_Trad.L("Residence de loisirs", sEcrireTraduction: false);
            Residence_de_loisir_Crt = F_Trad.L("Residence de loisirs", sEcrireTraduction: false);
            Residence_de_loisir_Init = F_Trad.L("RL", sEcrireTraduction: false);
            Village_de_vacances_Lng = F_Trad.L("Village de vacances", sEcrireTraduction: false);
            Village_de_vacances_Crt = F_Trad.L("Village de vacances", sEcrireTraduction: false);
            Village_de_vacances_Init = F_Trad.L("VV", sEcrireTraduction: false);
            Residence_meublee_Lng = F_Trad.L("Residence meublee", sEcrireTraduction: false);
            // Residence_meublee_Crt receives a text that is not a shortened form of
            // Residence_meublee_Lng's literal. Code must not try to derive a mission's _Crt from
            // its _Lng, since the constructor sets each one independently.
            Residence_meublee_Crt = F_Trad.L("ERP 5 classe 2 meublée", sEcrireTraduction: false);
            Residence_meublee_Init = F_Trad.L("RM", sEcrireTraduction: false);
            Village_en_residence_de_tourisme_Lng = F_Trad.L("Village en residence de tourisme", sEcrireTraduction: false);
            Village_en_residence_de_tourisme_Crt = F_Trad.L("Village en residence de tourisme", sEcrireTraduction: false);
            Village_en_residence_de_tourisme_Init = F_Trad.L("VRT", sEcrireTraduction: false);
            // RT2012_av_Travaux and RT2012_ap_Travaux each get their own three assignments, so
            // changing the text of one leaves the other untouched.
            RT2012_av_Travaux_Lng = F_Trad.L("Mesure étanchéité A/Travaux", sEcrireTraduction: false);
            RT2012_av_Travaux_Crt = F_Trad.L("RT2012 A/Travaux", sEcrireTraduction: false);
            RT2012_av_Travaux_Init = F_Trad.L("RT", sEcrireTraduction: false);
            RT2012_ap_Travaux_Lng = F_Trad.L("Mesure étanchéité A/Travaux", sEcrireTraduction: false);
            RT2012_ap_Travaux_Crt = F_Trad.L("RT2012 A/Travaux", sEcrireTraduction: false);
            RT2012_ap_Travaux_Init = F_Trad.L("RT", sEcrireTraduction: false);
            MdlInterne_Lng = F_Trad.L("Mission ModuleInterne", sEcrireTraduction: false);
            MdlInterne_Crt = F_Trad.L("Mission ModuleInterne", sEcrireTraduction: false);
            MdlInterne_Init = F_Trad.L("", sEcrireTraduction: false);
            HomeInspection_Lng = F_Trad.L("Home Inspection", sEcrireTraduction: false);
            HomeInspection_Crt = F_Trad.L("Home Inspection", sEcrireTraduction: false);
            HomeInspection_Init = F_Trad.L("HI", sEcrireTraduction: false);
            HomeInspection_4PT_Lng = F_Trad.L("Home Inspection 4 points", sEcrireTraduction: false);
            HomeInspection_4PT_Crt = F_Trad.L("Home Inspection 4 points", sEcrireTraduction: false);
            HomeInspection_4PT_Init = F_Trad.L("HI4PT", sEcrireTraduction: false);
            HomeInspection_Wind_Lng = F_Trad.L("Home Inspection évaluation cahier des charges", sEcrireTraduction: false);
            HomeInspection_Wind_Crt = F_Trad.L("Home Inspection eval C ch", sEcrireTraduction: false);
            HomeInspection_Wind_Init = F_Trad.L("HIECC", sEcrireTraduction: false);
            // The HomeInspection_Mold triple is the last set of assignments. Its _Init literal
            // contains a space, like Exposition_au_plomb_CREPTVX_Init, while its _Lng and _Crt
            // texts match those of the HomeInspection triple.
            HomeInspection_Mold_Lng = F_Trad.L("Home Inspection", sEcrireTraduction: false);
            HomeInspection_Mold_Crt = F_Trad.L("Home Inspection", sEcrireTraduction: false);
            // Once this final assignment returns, the constructor ends and every declared field
            // holds the value F_Trad.L produced for it. From then on the values change only if
            // some other code in the assembly assigns these writable fields.
            HomeInspection_Mold_Init = F_Trad.L("HI Mold", sEcrireTraduction: false);
        }
    }
}
