' Holds process-wide string settings for a catalogue of inspection mission types: 180 fields in 60
' groups of three, each group told apart by the _Lng, _Crt and _Init suffixes. The class has no
' methods, properties or constructor logic, so it serves only as storage. Every field is Shared,
' so all code reads and writes one single copy, and Friend keeps the fields inside this assembly.
' Each field starts as an empty string rather than Nothing, so callers can concatenate it or call
' string members on it before anything else has been assigned. Nothing here synchronises access,
' so what a reader sees depends on the order in which other code writes and reads these fields.
Option Explicit On
Option Infer On

Namespace Torlavo.Virtualisation
''' <summary>
''' Every member is Shared and reached through the class name. An instance made through the implicit
''' constructor would carry no state of its own.
''' </summary>
Friend Class C_Missions_Nom_Missions_Starndards_US
    ''' <summary>
    ''' The groups follow one fixed layout: each mission adds a _Lng, a _Crt and an _Init field, in
    ''' that order. Adding or removing a mission means touching all three fields, so the groups stay
    ''' parallel.
    ''' </summary>
    Friend Shared Amiante_DTA_Lng As String = ""
    Friend Shared Amiante_DTA_Crt As String = ""
    Friend Shared Amiante_DTA_Init As String = ""
    Friend Shared Amiante_Vente_Lng As String = ""
    Friend Shared Amiante_Vente_Crt As String = ""
    Friend Shared Amiante_Vente_Init As String = ""
    Friend Shared Amiante_Strategie_Lng As String = ""
    Friend Shared Amiante_Strategie_Crt As String = ""
    Friend Shared Amiante_Strategie_Init As String = ""
    Friend Shared Amiante_Travaux_Lng As String = ""
    Friend Shared Amiante_Travaux_Crt As String = ""
    Friend Shared Amiante_Travaux_Init As String = ""
    ''' <summary>
    ''' The Amiante_ prefix covers the first ten groups, from DTA through HAP. Each group is
    ''' independent, so assigning one of its fields leaves the other groups at their own values.
    ''' </summary>
    Friend Shared Amiante_Demol_Lng As String = ""
    Friend Shared Amiante_Demol_Crt As String = ""
    Friend Shared Amiante_Demol_Init As String = ""
    Friend Shared Amiante_DAPP_Lng As String = ""
    Friend Shared Amiante_DAPP_Crt As String = ""
    Friend Shared Amiante_DAPP_Init As String = ""
    Friend Shared Amiante_CtrlP_Lng As String = ""
    Friend Shared Amiante_CtrlP_Crt As String = ""
    Friend Shared Amiante_CtrlP_Init As String = ""
    Friend Shared Amiante_M_Emp_Lng As String = ""
    Friend Shared Amiante_M_Emp_Crt As String = ""
    Friend Shared Amiante_M_Emp_Init As String = ""
    Friend Shared Amiante_ApTvx_Lng As String = ""
    Friend Shared Amiante_ApTvx_Crt As String = ""
    Friend Shared Amiante_ApTvx_Init As String = ""
    Friend Shared Amiante_HAP_Lng As String = ""
    Friend Shared Amiante_HAP_Crt As String = ""
    Friend Shared Amiante_HAP_Init As String = ""
    ''' <summary>
    ''' Here the prefixes switch from Amiante_ to other mission names. The three-suffix layout still
    ''' holds for every group except the Gaz one below.
    ''' </summary>
    Friend Shared Diag_termites_Lng As String = ""
    Friend Shared Diag_termites_Crt As String = ""
    Friend Shared Diag_termites_Init As String = ""
    Friend Shared Diag_parasites_Lng As String = ""
    Friend Shared Diag_parasites_Crt As String = ""
    Friend Shared Diag_parasites_Init As String = ""
    Friend Shared Metrage_Carrez_Lng As String = ""
    Friend Shared Metrage_Carrez_Crt As String = ""
    Friend Shared Metrage_Carrez_Init As String = ""
    Friend Shared Mesurage_Boutin_Lng As String = ""
    Friend Shared Mesurage_Boutin_Crt As String = ""
    Friend Shared Mesurage_Boutin_Init As String = ""
    ''' <summary>
    ''' This CREPTVX group and the CREP group a few fields below share most of their prefix but are
    ''' separate fields. A search on the shorter name also matches the longer one, so renames here
    ''' need an exact match.
    ''' </summary>
    Friend Shared Exposition_au_plomb_CREPTVX_Lng As String = ""
    Friend Shared Exposition_au_plomb_CREPTVX_Crt As String = ""
    Friend Shared Exposition_au_plomb_CREPTVX_Init As String = ""
    Friend Shared DRIPP_Lng As String = ""
    Friend Shared DRIPP_Crt As String = ""
    Friend Shared DRIPP_Init As String = ""
    Friend Shared Exposition_au_plomb_CREP_Lng As String = ""
    Friend Shared Exposition_au_plomb_CREP_Crt As String = ""
    Friend Shared Exposition_au_plomb_CREP_Init As String = ""
    Friend Shared Constat_apres_travaux_CREP_Lng As String = ""
    Friend Shared Constat_apres_travaux_CREP_Crt As String = ""
    Friend Shared Constat_apres_travaux_CREP_Init As String = ""
    Friend Shared Assainissement_Lng As String = ""
    Friend Shared Assainissement_Crt As String = ""
    Friend Shared Assainissement_Init As String = ""
    Friend Shared Piscine_Lng As String = ""
    Friend Shared Piscine_Crt As String = ""
    Friend Shared Piscine_Init As String = ""
    ''' <summary>
    ''' The Gaz group breaks the suffix rule: its middle field is named GazCriteria rather than
    ''' Gaz_Crt. Any change made by name across every _Crt field must list this one separately.
    ''' </summary>
    Friend Shared Gaz_Lng As String = ""
    Friend Shared GazCriteria As String = ""
    Friend Shared Gaz_Init As String = ""
    Friend Shared Electricite_Lng As String = ""
    Friend Shared Electricite_Crt As String = ""
    Friend Shared Electricite_Init As String = ""
    Friend Shared D_Technique_SRU_Lng As String = ""
    Friend Shared D_Technique_SRU_Crt As String = ""
    Friend Shared D_Technique_SRU_Init As String = ""
    ''' <summary>
    ''' This group and the Guadloupe group right after it share the same leading name. They are
    ''' still six distinct fields, and a prefix search on the first name also hits the second group.
    ''' </summary>
    Friend Shared Diagnostic_de_Performance_Energetique_Lng As String = ""
    Friend Shared Diagnostic_de_Performance_Energetique_Crt As String = ""
    Friend Shared Diagnostic_de_Performance_Energetique_Init As String = ""
    Friend Shared Diagnostic_de_Performance_Energetique_Guadloupe_Lng As String = ""
    Friend Shared Diagnostic_de_Performance_Energetique_Guadloupe_Crt As String = ""
    Friend Shared Diagnostic_de_Performance_Energetique_Guadloupe_Init As String = ""
    Friend Shared Pret_a_taux_zero_Lng As String = ""
    Friend Shared Pret_a_taux_zero_Crt As String = ""
    Friend Shared Pret_a_taux_zero_Init As String = ""
    Friend Shared Etat_des_Risques_Naturels_Miniers_et_Technologiques_Lng As String = ""
    Friend Shared Etat_des_Risques_Naturels_Miniers_et_Technologiques_Crt As String = ""
    Friend Shared Etat_des_Risques_Naturels_Miniers_et_Technologiques_Init As String = ""
    Friend Shared CertifHabilitabilite_Lng As String = ""
    Friend Shared CertifHabilitabilite_Crt As String = ""
    Friend Shared CertifHabilitabilite_Init As String = ""
    Friend Shared Etat_des_lieux_Lng As String = ""
    Friend Shared Etat_des_lieux_Crt As String = ""
    Friend Shared Etat_des_lieux_Init As String = ""
    Friend Shared Diag_plomb_dans_l_eau_Lng As String = ""
    Friend Shared Diag_plomb_dans_l_eau_Crt As String = ""
    Friend Shared Diag_plomb_dans_l_eau_Init As String = ""
    Friend Shared Ascenseur_Lng As String = ""
    Friend Shared Ascenseur_Crt As String = ""
    Friend Shared Ascenseur_Init As String = ""
    ''' <summary>
    ''' The initialisers run when the class's shared fields are first set up, before any first use
    ''' of these members. Until code assigns a field, reading it gives an empty string.
    ''' </summary>
    Friend Shared Radon_Lng As String = ""
    Friend Shared Radon_Crt As String = ""
    Friend Shared Radon_Init As String = ""
    Friend Shared Incendie_Lng As String = ""
    Friend Shared Incendie_Crt As String = ""
    Friend Shared Incendie_Init As String = ""
    ''' <summary>
    ''' Diag_Handicape_ and the later Handicape_ group are separate triplets whose names overlap.
    ''' Searching for Handicape_ finds both groups.
    ''' </summary>
    Friend Shared Diag_Handicape_Lng As String = ""
    Friend Shared Diag_Handicape_Crt As String = ""
    Friend Shared Diag_Handicape_Init As String = ""
    Friend Shared Diag_Performance_Numerique_Lng As String = ""
    Friend Shared Diag_Performance_Numerique_Crt As String = ""
    Friend Shared Diag_Performance_Numerique_Init As String = ""
    Friend Shared Infiltrometrie_Lng As String = ""
    Friend Shared Infiltrometrie_Crt As String = ""
    Friend Shared Infiltrometrie_Init As String = ""
    Friend Shared Gestion_Dechets_Lng As String = ""
    Friend Shared Gestion_Dechets_Crt As String = ""
    Friend Shared Gestion_Dechets_Init As String = ""
    Friend Shared Tantiemes_de_copro_Lng As String = ""
    Friend Shared Tantiemes_de_copro_Crt As String = ""
    Friend Shared Tantiemes_de_copro_Init As String = ""
    Friend Shared Ctrl_Climatisation_Lng As String = ""
    Friend Shared Ctrl_Climatisation_Crt As String = ""
    Friend Shared Ctrl_Climatisation_Init As String = ""
    ''' <summary>
    ''' The Ctrl_Period_ prefix starts three groups, Gaz, Elec and Levage, and other groups sit
    ''' between them. Each group keeps its own three fields.
    ''' </summary>
    Friend Shared Ctrl_Period_Gaz_Lng As String = ""
    Friend Shared Ctrl_Period_Gaz_Crt As String = ""
    Friend Shared Ctrl_Period_Gaz_Init As String = ""
    Friend Shared Risques_Professionnels_Lng As String = ""
    Friend Shared Risques_Professionnels_Crt As String = ""
    Friend Shared Risques_Professionnels_Init As String = ""
    Friend Shared Ctrl_Period_Elec_Lng As String = ""
    Friend Shared Ctrl_Period_Elec_Crt As String = ""
    Friend Shared Ctrl_Period_Elec_Init As String = ""
    Friend Shared Bateval_Lng As String = ""
    Friend Shared Bateval_Crt As String = ""
    Friend Shared Bateval_Init As String = ""
    Friend Shared Ctrl_Period_Levage_Lng As String = ""
    Friend Shared Ctrl_Period_Levage_Crt As String = ""
    Friend Shared Ctrl_Period_Levage_Init As String = ""
    Friend Shared Hotel_Lng As String = ""
    Friend Shared Hotel_Crt As String = ""
    Friend Shared Hotel_Init As String = ""
    Friend Shared Handicape_Lng As String = ""
    Friend Shared Handicape_Crt As String = ""
    Friend Shared Handicape_Init As String = ""
    Friend Shared Logement_Decent_Lng As String = ""
    Friend Shared Logement_Decent_Crt As String = ""
    Friend Shared Logement_Decent_Init As String = ""
    ''' <summary>
    ''' The tourism-related groups that follow each have a full triplet of their own, even where
    ''' their names overlap, such as Residence_de_tourisme and Village_en_residence_de_tourisme.
    ''' </summary>
    Friend Shared Residence_de_tourisme_Lng As String = ""
    Friend Shared Residence_de_tourisme_Crt As String = ""
    Friend Shared Residence_de_tourisme_Init As String = ""
    Friend Shared Camping_Lng As String = ""
    Friend Shared Camping_Crt As String = ""
    Friend Shared Camping_Init As String = ""
    Friend Shared Residence_de_loisir_Lng As String = ""
    Friend Shared Residence_de_loisir_Crt As String = ""
    Friend Shared Residence_de_loisir_Init As String = ""
    Friend Shared Village_de_vacances_Lng As String = ""
    Friend Shared Village_de_vacances_Crt As String = ""
    Friend Shared Village_de_vacances_Init As String = ""
    Friend Shared Residence_meublee_Lng As String = ""
    Friend Shared Residence_meublee_Crt As String = ""
    Friend Shared Residence_meublee_Init As String = ""
    Friend Shared Village_en_residence_de_tourisme_Lng As String = ""
    Friend Shared Village_en_residence_de_tourisme_Crt As String = ""
    Friend Shared Village_en_residence_de_tourisme_Init As String = ""
    ''' <summary>
    ''' The two RT2012 groups differ only in av versus ap before _Travaux. They are six independent
    ''' fields, and a value written to one group never shows up in the other.
    ''' </summary>
    Friend Shared RT2012_av_Travaux_Lng As String = ""
    Friend Shared RT2012_av_Travaux_Crt As String = ""
    Friend Shared RT2012_av_Travaux_Init As String = ""
    Friend Shared RT2012_ap_Travaux_Lng As String = ""
    Friend Shared RT2012_ap_Travaux_Crt As String = ""
    Friend Shared RT2012_ap_Travaux_Init As String = ""
    Friend Shared MdlInterne_Lng As String = ""
    Friend Shared MdlInterne_Crt As String = ""
    Friend Shared MdlInterne_Init As String = ""
    ''' <summary>
    ''' Four groups share the HomeInspection prefix: the base one plus the 4PT, Wind and Mold
    ''' variants, each with its own _Lng, _Crt and _Init field. A search on HomeInspection_Lng alone
    ''' matches only the base group.
    ''' </summary>
    Friend Shared HomeInspection_Lng As String = ""
    Friend Shared HomeInspection_Crt As String = ""
    Friend Shared HomeInspection_Init As String = ""
    Friend Shared HomeInspection_4PT_Lng As String = ""
    Friend Shared HomeInspection_4PT_Crt As String = ""
    Friend Shared HomeInspection_4PT_Init As String = ""
    Friend Shared HomeInspection_Wind_Lng As String = ""
    Friend Shared HomeInspection_Wind_Crt As String = ""
    Friend Shared HomeInspection_Wind_Init As String = ""
    Friend Shared HomeInspection_Mold_Lng As String = ""
    Friend Shared HomeInspection_Mold_Crt As String = ""
    ''' <summary>
    ''' This last field closes the final triplet. Any new mission group goes after it in the same
    ''' three-field layout, so the field count stays a multiple of three.
    ''' </summary>
    Friend Shared HomeInspection_Mold_Init As String = ""
End Class
End Namespace
