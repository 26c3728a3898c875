/*
 * Holds a fixed catalogue of sixty mission types as static strings. Each mission gets three
 * fields: a long label (_Lng), a short label (_Crt) and an initials code (_Init). No field has an
 * initializer, so the static constructor fills all 180 fields. The runtime runs it once, before
 * the first read of any field, so readers never see them unset. Nothing here reads or transforms
 * the strings; other code in the assembly reads the fields by name. The fields are not readonly,
 * so any assignment inside the assembly replaces the value for every later reader in the process.
 */
namespace Torlavo.Virtualisation {
    // Nom des missions standards, avec nom complet, abrégé et initiales.
    internal class C_Missions_Nom_Missions_Starndards {
        /// <summary>
        /// Because the class declares an explicit static constructor, the runtime defers it until
        /// the first access to a member of this class, then runs it exactly once. Every statement
        /// is a literal assignment and none reads another field, so the order of the lines has no
        /// effect on the resulting values. A mission whose three fields are declared below but
        /// never assigned here would read as null rather than as an empty string.
        /// </summary>
        static C_Missions_Nom_Missions_Starndards() {
            // Seven of the nine asbestos entries, this one included, have the empty string as
            // their initials code; only the HAP and strategic-sampling entries carry one. Code
            // that needs a non-empty code must handle "" and not just null. All nine short labels
            // start with the same "DIAG AMIANTE - " prefix, so a case-sensitive prefix match on
            // that text selects exactly this group.
            Amiante_DTA_Lng = "DIAG AMIANTE - DTA - Dossier Technique Amiante"; Amiante_DTA_Crt = "DIAG AMIANTE - DTA"; Amiante_DTA_Init = "";
            Amiante_Vente_Lng = "DIAG AMIANTE - DAV - Dossier Amiante Vente"; Amiante_Vente_Crt = "DIAG AMIANTE - DAV"; Amiante_Vente_Init = "";
            Amiante_Travaux_Lng = "DIAG AMIANTE - DPrévTrvx - Dossier Amiante Préventif Travaux"; Amiante_Travaux_Crt = "DIAG AMIANTE - DPrévTrvx"; Amiante_Travaux_Init = "";
            // The long label ends with a space after "Amiante", so an exact comparison against a
            // trimmed or retyped value will not match. Nothing follows the acronym part either.
            Amiante_Demol_Lng = "DIAG AMIANTE - DAD - Dossier Amiante "; Amiante_Demol_Crt = "DIAG AMIANTE - DAD"; Amiante_Demol_Init = "";
            Amiante_DAPP_Lng = "DIAG AMIANTE - DAPP - Dossier Amiante avant prise de possession"; Amiante_DAPP_Crt = "DIAG AMIANTE - DAPP"; Amiante_DAPP_Init = "";
            // The initials code repeats the acronym already present in the short label, "HAP".
            Amiante_HAP_Lng = "DIAG AMIANTE - HAP - Dossier en vue d'une Home Audit Pollution"; Amiante_HAP_Crt = "DIAG AMIANTE - HAP"; Amiante_HAP_Init = "HAP";
            Amiante_CtrlP_Lng = "DIAG AMIANTE - DADP - Dossier avant Démarrage de Travaux"; Amiante_CtrlP_Crt = "DIAG AMIANTE - DADP"; Amiante_CtrlP_Init = "";
            // The initials code "STRAT" is five characters, and the short label abbreviates the
            // same word differently ("Strat").
            Amiante_Strategie_Lng = "DIAG AMIANTE - Echantillonnage stratégique"; Amiante_Strategie_Crt = "DIAG AMIANTE - Strat"; Amiante_Strategie_Init = "STRAT";
            // This long label is by far the longest string in the class. The short label does not
            // contain the "MAP" acronym that appears in the long one, so a search on the short
            // labels for that acronym finds nothing.
            Amiante_M_Emp_Lng = "DIAG AMIANTE - MAP - Mesurage dans l'air du Matériau avant son Enlèvement ou sa manipulation lors de travaux de maintenance et d'entretien en présence d'amiante"; Amiante_M_Emp_Crt = "DIAG AMIANTE - Mess Empoussièrement"; Amiante_M_Emp_Init = "";
            // LISTE DES NOMS DE MISSIONS DIAG - Type Immobilier - Parasitaire
            Diag_termites_Lng = "DIAG TERMITES - DTAIP - Doc Technique d'Assainissement Infestation Parasitaire"; Diag_termites_Crt = "DIAG Termites"; Diag_termites_Init = "";
            // Like the termites entry above it, this mission has an empty initials code. The two
            // short labels differ completely, so only the long labels share the "DTAIP" fragment.
            Diag_parasites_Lng = "DIAG PARASITES - DTAIP Parasites - Liste des infestations biologiques"; Diag_parasites_Crt = "DIAG Infestations biologiques"; Diag_parasites_Init = "";
            // The long and short labels are identical here, as they also are for the Boutin, SRU,
            // inventory, lead-in-water, radon and fire entries. Choosing _Lng or _Crt makes no
            // visible difference for these missions.
            Metrage_Carrez_Lng = "Métrage CARREZ"; Metrage_Carrez_Crt = "Métrage CARREZ"; Metrage_Carrez_Init = "MTRG";
            Mesurage_Boutin_Lng = "Mesurage BOUTIN"; Mesurage_Boutin_Crt = "Mesurage BOUTIN"; Mesurage_Boutin_Init = "BOUT";
            // This lead exposure entry has an empty initials code, while the three later
            // lead-related entries all use "CREP".
            Exposition_au_plomb_CREP_Lng = "Constat EXPOSITION AU PLOMB - CREP - État des Risques d'Exposition"; Exposition_au_plomb_CREP_Crt = "Constat risque Exposition au Plomb"; Exposition_au_plomb_CREP_Init = "";
            Assainissement_Lng = "Diagnostic ASSAINISSEMENT Individuel"; Assainissement_Crt = "Diag ASSAINISSEMENT"; Assainissement_Init = "ASSA";
            // The short label has two spaces after "Diagnostic", while the long label has one. The
            // two therefore differ even though they read the same, and Trim does not remove the
            // inner space.
            Piscine_Lng = "Diagnostic PISCINE/SPA"; Piscine_Crt = "Diagnostic  PISCINE/SPA"; Piscine_Init = "PI/SP";
            // Same double space in the short label as the pool entry above. An exact comparison
            // between this _Crt and its _Lng, or against a single-spaced string, fails.
            Gaz_Lng = "Diagnostic GAZ"; Gaz_Crt = "Diagnostic  GAZ"; Gaz_Init = "GAZ";
            Electricite_Lng = "Diagnostic ELECTRICITE"; Electricite_Crt = "DIAG ELECTRIQUE"; Electricite_Init = "ELEC";
            PPPT_Lng = "PPPT - Parabole, paratonnerre, pergola, térrasse en bois, abords, etc."; PPPT_Crt = "PPPT - Abords - etc."; PPPT_Init = "PPPT";
            D_Technique_SRU_Lng = "Dossier Technique SRU"; D_Technique_SRU_Crt = "Dossier Technique SRU"; D_Technique_SRU_Init = "DTSRU";
            // The initials code is "DPE" followed by two spaces, five characters in all. A
            // comparison with "DPE" fails unless one side is trimmed. The short label uses "PEB",
            // not the "DPE" acronym.
            Diagnostic_de_Performance_Energetique_Lng = "Diagnostic de Performance Energétique"; Diagnostic_de_Performance_Energetique_Crt = "Diagnostic PEB"; Diagnostic_de_Performance_Energetique_Init = "DPE  ";
            // Short label and initials code are the same three-letter string, "PTZ".
            Pret_a_taux_zero_Lng = "Prêt A Taux Zéro"; Pret_a_taux_zero_Crt = "PTZ"; Pret_a_taux_zero_Init = "PTZ";
            Etat_des_Risques_Naturels_Miniers_et_Technologiques_Lng = "Métropole ERNMT - État des Risques Naturels Miniers et Technologiques"; Etat_des_Risques_Naturels_Miniers_et_Technologiques_Crt = "Métropole ERNMT"; Etat_des_Risques_Naturels_Miniers_et_Technologiques_Init = "ERNMT";
            CertifHabilitabilite_Lng = "Certificat d'habilitabilité Structurelle Extension et Assainissement en zone NC"; CertifHabilitabilite_Crt = "Certificat d'habilitabilité"; CertifHabilitabilite_Init = "HAC";
            Etat_des_lieux_Lng = "État des lieux"; Etat_des_lieux_Crt = "État des lieux"; Etat_des_lieux_Init = "EDL";
            // Long and short labels are identical, with the five-letter code "PLEAU".
            Diag_plomb_dans_l_eau_Lng = "Diagnostic PLOMB dans l'eau"; Diag_plomb_dans_l_eau_Crt = "Diagnostic PLOMB dans l'eau"; Diag_plomb_dans_l_eau_Init = "PLEAU";
            //		Ascenseurs/élévateurs
            Ascenseur_Lng = "Diagnostic ASCENSEUR/ELEVATEUR"; Ascenseur_Crt = "Ascenseur/Elevateur"; Ascenseur_Init = "ASCE";
            //		Exposition au radon 
            Radon_Lng = "Diagnostic RADON"; Radon_Crt = "Diagnostic RADON"; Radon_Init = "RADO";
            //		Risque Incendie 
            Incendie_Lng = "Diagnostic INCENDIE"; Incendie_Crt = "Diagnostic INCENDIE"; Incendie_Init = "INCE";
            //		Habitabilité au Handicap
            Diag_Handicape_Lng = "Diagnostic HANDICAPE - Habitabilité au Handicap"; Diag_Handicape_Crt = "Diagnostic HANDICAP"; Diag_Handicape_Init = "HAND";
            // The initials code "CREP" is shared with the next two entries. A lookup by initials
            // therefore matches three missions, and which one a caller gets depends on the order
            // it searches in.
            DRIPP_Lng = "DRIPP - Dossier Répertoriant les Informations Permettant le Partage"; DRIPP_Crt = "DIAG DRIPP"; DRIPP_Init = "CREP";
            // Second holder of the "CREP" initials. Its short label, "Constat Plomb", is the only
            // field of the three that mentions lead.
            Constat_apres_travaux_CREP_Lng = "Constat après travaux"; Constat_apres_travaux_CREP_Crt = "Constat Plomb"; Constat_apres_travaux_CREP_Init = "CREP";
            // Third holder of the "CREP" initials. Its short label is just the acronym "CREPTVX".
            Exposition_au_plomb_CREPTVX_Lng = "CREPTVX - Risque de l'Exposition au Plomb dans les CREP et Travaux"; Exposition_au_plomb_CREPTVX_Crt = "CREPTVX"; Exposition_au_plomb_CREPTVX_Init = "CREP";
            //		Diagnostic de performance numérique
            Diag_Performance_Numerique_Lng = "Diagnostic PERFORMANCE NUMERIQUE"; Diag_Performance_Numerique_Crt = "Performance Numérique"; Diag_Performance_Numerique_Init = "PERF";
            //		Infiltrométrie
            Infiltrometrie_Lng = "Diagnostic INFILTROMETRIE"; Infiltrometrie_Crt = "Diagnostic Infiltrométrie"; Infiltrometrie_Init = "INFI";
            // The initials code mixes upper and lower case ("AmATx"), unlike the upper-case codes
            // elsewhere, so an upper-casing comparison will not match it exactly. Its short label
            // does not start with the "DIAG AMIANTE - " prefix used by the asbestos group at the
            // top.
            Amiante_ApTvx_Lng = "Diagnostic amiante Après Travaux"; Amiante_ApTvx_Crt = "Diag Amiante Après Travaux"; Amiante_ApTvx_Init = "AmATx";
            Gestion_Dechets_Lng = "Diagnostic GESTION DES DECHETS - BTP"; Gestion_Dechets_Crt = "Diagnostic Gestion Déchets"; Gestion_Dechets_Init = "DLEC";
            // The short label only shortens the last word of the long label ("copro").
            Tantiemes_de_copro_Lng = "Définition des TANTIEMES de copropriété"; Tantiemes_de_copro_Crt = "Définition des TANTIEMES de copro"; Tantiemes_de_copro_Init = "TTMCO";
            //		Climatisation 
            Ctrl_Climatisation_Lng = "Diagnostic Contrôle CLIMATISATION"; Ctrl_Climatisation_Crt = "Contrôle Climatisation"; Ctrl_Climatisation_Init = "CCLIM";
            //		Contrôle GAZ 
            Ctrl_Period_Gaz_Lng = "Diagnostic Contrôle Périodique GAZ"; Ctrl_Period_Gaz_Crt = "Contrôle Périodique GAZ"; Ctrl_Period_Gaz_Init = "CTGAZ";
            //		Risques Professionels 
            Risques_Professionnels_Lng = "Diagnostic DEPTH sur les Risques Professionnels"; Risques_Professionnels_Crt = "DEPTH"; Risques_Professionnels_Init = "DEPTH";
            //		Contrôle Electrique 
            Ctrl_Period_Elec_Lng = "Diagnostic Contrôle Périodique ELECTRIQUE"; Ctrl_Period_Elec_Crt = "Contrôle Périodique ELEC"; Ctrl_Period_Elec_Init = "CTELE";
            //		Bateval: Bâtis ancien (comble & cave) + thermographie + E30 mesures
            Bateval_Lng = "Bâtis ANCIEN (comble & cave) + thermographie + E30 mesures"; Bateval_Crt = "Bateval"; Bateval_Init = "BATEV";
            //		Contrôle des appareils de levage & manutention 
            Ctrl_Period_Levage_Lng = "Diagnostic Contrôle Périodique LEVAGE/MANUTENTION"; Ctrl_Period_Levage_Crt = "Contrôle Périodique LEVAGE"; Ctrl_Period_Levage_Init = "CTLEV";
            //		Handicapé à domicile
            Handicape_Lng = "Handicapé à domicile"; Handicape_Crt = "Handicapé"; Handicape_Init = "HANDI";
            //\\ Diagnostic des biens à usage touristique et de loisir
            //		Logement décent saisonnier
            Logement_Decent_Lng = "Logement décent saisonnier"; Logement_Decent_Crt = "Logement saisonnier"; Logement_Decent_Init = "LOGDS";
            // The five-letter code "HOTEL" is the upper-case form of the short label "Hotel".
            Hotel_Lng = "Hôtel ERP Type N"; Hotel_Crt = "Hotel"; Hotel_Init = "HOTEL";
            //		Résidence de tourisme
            Residence_de_tourisme_Lng = "Résidence de Tourisme"; Residence_de_tourisme_Crt = "Résidence Tou"; Residence_de_tourisme_Init = "REST";
            // "CAMPING" is the only seven-character initials code. Every other non-empty code has
            // at most five characters, so anything sized for five characters will cut this one.
            Camping_Lng = "CAMPING 5 étoiles"; Camping_Crt = "CAMPING"; Camping_Init = "CAMPING";
            //		Résidence de loisir
            Residence_de_loisir_Lng = "Résidence de loisir"; Residence_de_loisir_Crt = "Résidence Loisir"; Residence_de_loisir_Init = "REST";
            //		Village de vacances
            Village_de_vacances_Lng = "Village de vacances"; Village_de_vacances_Crt = "Village vac."; Village_de_vacances_Init = "RSVAC";
            //		Résidence meublée
            Residence_meublee_Lng = "Résidence meublée"; Residence_meublee_Crt = "Résidence Meublée"; Residence_meublee_Init = "REMEU";
            //		Village en résidence de tourisme
            Village_en_residence_de_tourisme_Lng = "Villages en résidence(s) de tourisme"; Village_en_residence_de_tourisme_Crt = "Village Résidence Tou"; Village_en_residence_de_tourisme_Init = "REST";
            //		RT2012 Avant Travaux
            RT2012_av_Travaux_Lng = "RT2012 Avant Travaux"; RT2012_av_Travaux_Crt = "RT2012 AT"; RT2012_av_Travaux_Init = "RT12";
            //		RT2012 Après Travaux
            RT2012_ap_Travaux_Lng = "RT2012 Après Travaux"; RT2012_ap_Travaux_Crt = "RT2012 AT"; RT2012_ap_Travaux_Init = "RT12";
            // The long label contains the short label in parentheses.
            MdlInterne_Lng = "Modèle Interne (MdlInterne)"; MdlInterne_Crt = "MdlInterne"; MdlInterne_Init = "MDLI";
            HomeInspection_Lng = "HomeInspection.US"; HomeInspection_Crt = "HomeInspection"; HomeInspection_Init = "HOMEI";
            // The initials code "WIND" is the same as that of the windstorm entry on the next
            // line. Only the labels, which carry the "4-Point" suffix, tell this mission apart.
            HomeInspection_4PT_Lng = "HomeInspection.US: 4-Point"; HomeInspection_4PT_Crt = "HomeInspection: 4-Point"; HomeInspection_4PT_Init = "WIND";
            // Second holder of "WIND". A lookup by initials cannot separate this mission from the
            // 4-Point one.
            HomeInspection_Wind_Lng = "HomeInspection.US: Windstorm"; HomeInspection_Wind_Crt = "HomeInspection: Windstorm"; HomeInspection_Wind_Init = "WIND";
            // Every label in this final group of four begins with "HomeInspection", so a prefix
            // match on the short labels selects all four.
            HomeInspection_Mold_Lng = "HomeInspection.US: Mold"; HomeInspection_Mold_Crt = "HomeInspection: Mold"; HomeInspection_Mold_Init = "MOLD";
        }
        /// <summary>
        /// The fields come in groups of three per mission, in the same order as the assignments in
        /// the static constructor. The suffix marks the role: _Lng is the full label, _Crt the
        /// short label and _Init the initials code. Adding a mission means adding all three
        /// declarations here and all three assignments above.
        /// </summary>
        internal static string Amiante_DTA_Lng;
        internal static string Amiante_DTA_Crt;
        /// <summary>
        /// Holds "", not null, after the static constructor runs.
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
        /// Lead exposure group whose initials field is empty, unlike the three "CREP" groups
        /// further down.
        /// </summary>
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
        /// <summary>
        /// The _Init of this group carries two trailing spaces, so a trimmed comparison is needed
        /// to match "DPE".
        /// </summary>
        internal static string Diagnostic_de_Performance_Energetique_Lng;
        internal static string Diagnostic_de_Performance_Energetique_Crt;
        internal static string Diagnostic_de_Performance_Energetique_Init;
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
        internal static string Diag_Handicape_Lng;
        internal static string Diag_Handicape_Crt;
        internal static string Diag_Handicape_Init;
        /// <summary>
        /// These three groups, through the CREPTVX fields, all hold "CREP" in their _Init field.
        /// </summary>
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
        /// <summary>
        /// The only group whose _Init mixes upper and lower case.
        /// </summary>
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
        /// <summary>
        /// Hotel group. Its _Init is the upper-case form of its _Crt.
        /// </summary>
        internal static string Hotel_Lng;
        internal static string Hotel_Crt;
        internal static string Hotel_Init;
        /// <summary>
        /// The _Init of this group equals the _Init of the leisure residence and tourist-residence
        /// village groups below.
        /// </summary>
        internal static string Residence_de_tourisme_Lng;
        internal static string Residence_de_tourisme_Crt;
        internal static string Residence_de_tourisme_Init;
        /// <summary>
        /// The _Init here is the longest initials code in the class.
        /// </summary>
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
        /// The two RT2012 groups differ only in their _Lng field, since both _Crt and both _Init
        /// are equal.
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
        /// <summary>
        /// The 4-Point and Windstorm groups hold the same _Init value.
        /// </summary>
        internal static string HomeInspection_4PT_Lng;
        internal static string HomeInspection_4PT_Crt;
        internal static string HomeInspection_4PT_Init;
        internal static string HomeInspection_Wind_Lng;
        internal static string HomeInspection_Wind_Crt;
        internal static string HomeInspection_Wind_Init;
        /// <summary>
        /// Last of the 180 fields. A field declared without a matching assignment in the static
        /// constructor stays null.
        /// </summary>
        internal static string HomeInspection_Mold_Lng;
        internal static string HomeInspection_Mold_Crt;
        internal static string HomeInspection_Mold_Init;
    }
}
