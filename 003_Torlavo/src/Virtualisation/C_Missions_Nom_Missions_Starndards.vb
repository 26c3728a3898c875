' Holds a fixed catalogue of mission kinds as shared strings, three per kind: a `_Lng` name, a
' `_Crt` name and an `_Init` value. The fields are grouped by kind and nothing else is declared,
' so all behaviour lies in whichever code reads them by class name. The three strings of a kind
' are independent: some are identical, some differ in case, accents or wording, and several `_Crt`
' or `_Init` values repeat across kinds. A search by value can therefore match more than one kind,
' while a search by field name is always unambiguous.
Namespace Virtualisation
''' <summary>
''' Every member is Shared and the class has no instance state, so callers read
''' `C_Missions_Nom_Missions_Starndards.X` directly, and the shared initializers run before the
''' first such read.
''' </summary>
Class C_Missions_Nom_Missions_Starndards
    ''' <summary>
    ''' Each field is a plain Friend Shared field, neither Const nor ReadOnly, so any code in the
    ''' assembly can assign a new string and every later reader in the process sees that value.
    ''' </summary>
    Friend Shared Amiante_DTA_Lng As String = "Amiante_DTA"
    Friend Shared Amiante_DTA_Crt As String = "Amiante_DTA"
    ''' <summary>
    ''' Several kinds hold an empty `_Init` string where others hold a label, so a reader must treat
    ''' the empty string as a possible value and not assume every kind has a non-empty `_Init`.
    ''' </summary>
    Friend Shared Amiante_DTA_Init As String = ""
    Friend Shared Amiante_Vente_Lng As String = "Amiante_Vente"
    Friend Shared Amiante_Vente_Crt As String = "Amiante_Vente"
    Friend Shared Amiante_Vente_Init As String = ""
    Friend Shared Amiante_Travaux_Lng As String = "Amiante_Travaux"
    Friend Shared Amiante_Travaux_Crt As String = "Amiante_Travaux"
    Friend Shared Amiante_Travaux_Init As String = ""
    ''' <summary>
    ''' The `_Lng` value carries an accented letter while `_Crt` drops it, so the two names of a
    ''' kind cannot be derived from one another by a fixed rule.
    ''' </summary>
    Friend Shared Amiante_Demol_Lng As String = "Amiante_Démolition"
    Friend Shared Amiante_Demol_Crt As String = "Amiante_Demol"
    Friend Shared Amiante_Demol_Init As String = ""
    Friend Shared Amiante_DAPP_Lng As String = "Amiante_DAPP"
    Friend Shared Amiante_DAPP_Crt As String = "Amiante_DAPP"
    Friend Shared Amiante_DAPP_Init As String = ""
    Friend Shared Amiante_HAP_Lng As String = "Amiante_HAP"
    Friend Shared Amiante_HAP_Crt As String = "Amiante_HAP"
    ''' <summary>
    ''' "AMIANTE (AVFA)" is also the value of `Diag_termites_Init`, so looking up a kind from this
    ''' `_Init` string yields two matches.
    ''' </summary>
    Friend Shared Amiante_HAP_Init As String = "AMIANTE (AVFA)"
    Friend Shared Amiante_CtrlP_Lng As String = "Amiante_Contrôle_Périodique"
    Friend Shared Amiante_CtrlP_Crt As String = "Amiante_Ctrl_Period"
    Friend Shared Amiante_CtrlP_Init As String = ""
    Friend Shared Amiante_Strategie_Lng As String = "Amiante_Stratégie"
    Friend Shared Amiante_Strategie_Crt As String = "Amiante_Strategie"
    Friend Shared Amiante_Strategie_Init As String = "AMIANTE (Stratégie)"
    Friend Shared Amiante_M_Emp_Lng As String = "Amiante_M_Emp"
    ''' <summary>
    ''' Here `_Crt` is longer than `_Lng` and holds an accented letter, so the suffix says nothing
    ''' about length or character set.
    ''' </summary>
    Friend Shared Amiante_M_Emp_Crt As String = "Amiante_Mission_Empoussièremente"
    Friend Shared Amiante_M_Emp_Init As String = "AMIANTE (PEMPO)"
    Friend Shared Diag_termites_Lng As String = "Diagnostic_Termites"
    Friend Shared Diag_termites_Crt As String = "Diag_termites"
    Friend Shared Diag_termites_Init As String = "AMIANTE (AVFA)"
    Friend Shared Diag_parasites_Lng As String = "Diag_parasites"
    Friend Shared Diag_parasites_Crt As String = "Diag_parasites"
    ''' <summary>
    ''' Same value as `Amiante_M_Emp_Init`, a second case of one `_Init` string shared by two kinds.
    ''' </summary>
    Friend Shared Diag_parasites_Init As String = "AMIANTE (PEMPO)"
    Friend Shared Metrage_Carrez_Lng As String = "Loi_Carrez"
    Friend Shared Metrage_Carrez_Crt As String = "Loi_Carrez"
    ''' <summary>
    ''' `Metrage_Carrez_Init` and `Mesurage_Boutin_Init` both hold "GMAO", while their `_Lng` and
    ''' `_Crt` values differ.
    ''' </summary>
    Friend Shared Metrage_Carrez_Init As String = "GMAO"
    Friend Shared Mesurage_Boutin_Lng As String = "Mesurage_Boutin"
    Friend Shared Mesurage_Boutin_Crt As String = "Mesurage_Boutin"
    Friend Shared Mesurage_Boutin_Init As String = "GMAO"
    Friend Shared Exposition_au_plomb_CREP_Lng As String = "Exposition_au_plomb_CREP"
    Friend Shared Exposition_au_plomb_CREP_Crt As String = "CREP"
    ''' <summary>
    ''' "Exposition_plomb" is also the `_Init` of the `DRIPP` and `Constat_apres_travaux_CREP`
    ''' kinds, so three kinds share it.
    ''' </summary>
    Friend Shared Exposition_au_plomb_CREP_Init As String = "Exposition_plomb"
    Friend Shared Assainissement_Lng As String = "Assainissement"
    Friend Shared Assainissement_Crt As String = "Assainissement"
    Friend Shared Assainissement_Init As String = ""
    ''' <summary>
    ''' `_Lng` is all lower case while `_Crt` is upper case with a prefix. A case-sensitive
    ''' comparison against one will not match the other.
    ''' </summary>
    Friend Shared Piscine_Lng As String = "piscine"
    Friend Shared Piscine_Crt As String = "DIAG_PISCINE"
    Friend Shared Piscine_Init As String = ""
    Friend Shared Gaz_Lng As String = "Gaz"
    Friend Shared Gaz_Crt As String = "GAZ"
    Friend Shared Gaz_Init As String = "GAZ"
    Friend Shared Electricite_Lng As String = "Electricite"
    Friend Shared Electricite_Crt As String = "Etat_des_installations_electriques"
    Friend Shared Electricite_Init As String = "ELECTRICITE"
    Friend Shared D_Technique_SRU_Lng As String = "D_Technique_SRU"
    Friend Shared D_Technique_SRU_Crt As String = "D_Technique_SRU"
    Friend Shared D_Technique_SRU_Init As String = "ELEC_SRU"
    Friend Shared Diagnostic_de_Performance_Energetique_Lng As String = "Diagnostic_de_Performance_Energetique"
    Friend Shared Diagnostic_de_Performance_Energetique_Crt As String = "Diag_perf_energ_DPE"
    Friend Shared Diagnostic_de_Performance_Energetique_Init As String = "Diag_perf_energ_DPE"
    Friend Shared Pret_a_taux_zero_Lng As String = "Pret_a_taux_zero"
    Friend Shared Pret_a_taux_zero_Crt As String = "Pret_a_taux_zero"
    ''' <summary>
    ''' The `_Init` here is "DPE", which differs from the
    ''' `Diagnostic_de_Performance_Energetique_Init` value "Diag_perf_energ_DPE".
    ''' </summary>
    Friend Shared Pret_a_taux_zero_Init As String = "DPE"
    Friend Shared Etat_des_Risques_Naturels_Miniers_et_Technologiques_Lng As String = "ERNMT"
    Friend Shared Etat_des_Risques_Naturels_Miniers_et_Technologiques_Crt As String = "ERNMT"
    Friend Shared Etat_des_Risques_Naturels_Miniers_et_Technologiques_Init As String = "ERNMT"
    Friend Shared CertifHabilitabilite_Lng As String = "CertifHabilitabilite"
    Friend Shared CertifHabilitabilite_Crt As String = "CertifHabilitabilite"
    Friend Shared CertifHabilitabilite_Init As String = "CertifHabilitabilite"
    Friend Shared Etat_des_lieux_Lng As String = "Etat_des_lieux"
    Friend Shared Etat_des_lieux_Crt As String = "Etat_des_lieux"
    Friend Shared Etat_des_lieux_Init As String = "Etat_des_lieux"
    ''' <summary>
    ''' All three values contain an apostrophe where the field names use an underscore, so the
    ''' stored text differs from the identifier spelling.
    ''' </summary>
    Friend Shared Diag_plomb_dans_l_eau_Lng As String = "Diag_plomb_dans_l'eau"
    Friend Shared Diag_plomb_dans_l_eau_Crt As String = "Diag_plomb_dans_l'eau"
    Friend Shared Diag_plomb_dans_l_eau_Init As String = "Diag_plomb_dans_l'eau"
    Friend Shared Ascenseur_Lng As String = "Ascenseur"
    Friend Shared Ascenseur_Crt As String = "Ascenseur"
    Friend Shared Ascenseur_Init As String = "Ascenseur"


    Friend Shared Radon_Lng As String = "Radon"
    Friend Shared Radon_Crt As String = "Radon"
    Friend Shared Radon_Init As String = "Radon"

    Friend Shared Incendie_Lng As String = "Incendie"
    Friend Shared Incendie_Crt As String = "Incendie"
    Friend Shared Incendie_Init As String = "Incendie"
    ''' <summary>
    ''' The `Diag_Handicape` fields hold "Dev_Durable", distinct from the `Handicape` fields, which
    ''' hold "Handicape".
    ''' </summary>
    Friend Shared Diag_Handicape_Lng As String = "Dev_Durable"
    Friend Shared Diag_Handicape_Crt As String = "Dev_Durable"
    Friend Shared Diag_Handicape_Init As String = "Dev_Durable"
    Friend Shared DRIPP_Lng As String = "DRIPP_RISQUES_PROF"
    ''' <summary>
    ''' "Risques_Pro" is also `Risques_Professionnels_Crt`, so two kinds share this `_Crt` name
    ''' while their `_Lng` and `_Init` values differ.
    ''' </summary>
    Friend Shared DRIPP_Crt As String = "Risques_Pro"
    Friend Shared DRIPP_Init As String = "Exposition_plomb"
    Friend Shared Constat_apres_travaux_CREP_Lng As String = "Constat_apres_travaux_CREP"
    Friend Shared Constat_apres_travaux_CREP_Crt As String = "Constat_apres_travaux_CREP"
    Friend Shared Constat_apres_travaux_CREP_Init As String = "Exposition_plomb"
    Friend Shared Exposition_au_plomb_CREPTVX_Lng As String = "Exposition_au_plomb_CREPTVX"
    Friend Shared Exposition_au_plomb_CREPTVX_Crt As String = "CREPTVX"
    ''' <summary>
    ''' The `_Init` is empty, while the neighbouring `Exposition_au_plomb_CREP` kind uses
    ''' "Exposition_plomb".
    ''' </summary>
    Friend Shared Exposition_au_plomb_CREPTVX_Init As String = ""
    Friend Shared Diag_Performance_Numerique_Lng As String = "Diag_Performance_Numerique"
    Friend Shared Diag_Performance_Numerique_Crt As String = "Diag_Performance_Numerique"
    Friend Shared Diag_Performance_Numerique_Init As String = "AUDIT INFILTROMETRIE"
    Friend Shared Infiltrometrie_Lng As String = "Infiltrometrie"
    Friend Shared Infiltrometrie_Crt As String = "Infiltrometrie"
    Friend Shared Infiltrometrie_Init As String = "Infiltrometrie"
    Friend Shared Amiante_ApTvx_Lng As String = "Amiante_Apres_Travaux"
    Friend Shared Amiante_ApTvx_Crt As String = "Amiante_ApTvx"
    Friend Shared Amiante_ApTvx_Init As String = "Amiante_ApTvx"
    Friend Shared Gestion_Dechets_Lng As String = "Gestion_Dechets"
    Friend Shared Gestion_Dechets_Crt As String = "Gestion_Dechets"
    Friend Shared Gestion_Dechets_Init As String = "Gestion_Dechets"
    Friend Shared Tantiemes_de_copro_Lng As String = "Tantiemes_de_copro"
    Friend Shared Tantiemes_de_copro_Crt As String = "Tantiemes_de_copro"
    Friend Shared Tantiemes_de_copro_Init As String = "Tantiemes_de_copro"
    Friend Shared Ctrl_Climatisation_Lng As String = "Ctrl_Climatisation"
    Friend Shared Ctrl_Climatisation_Crt As String = "Ctrl_Climatisation"
    ''' <summary>
    ''' The periodic-control kinds in this block share a "Veri" prefix in `_Init` only: "VeriClim",
    ''' "VeriGAZ", "VeriELEC" and "VeriLEVAGE". Their `_Lng` and `_Crt` values keep the `Ctrl_...`
    ''' form.
    ''' </summary>
    Friend Shared Ctrl_Climatisation_Init As String = "VeriClim"
    Friend Shared Ctrl_Period_Gaz_Lng As String = "Ctrl_Period_Gaz"
    Friend Shared Ctrl_Period_Gaz_Crt As String = "Ctrl_Period_Gaz"
    Friend Shared Ctrl_Period_Gaz_Init As String = "VeriGAZ"
    Friend Shared Risques_Professionnels_Lng As String = "Risques_Professionnels"
    Friend Shared Risques_Professionnels_Crt As String = "Risques_Pro"
    Friend Shared Risques_Professionnels_Init As String = "DRPP"
    Friend Shared Ctrl_Period_Elec_Lng As String = "Ctrl_Period_Elec"
    Friend Shared Ctrl_Period_Elec_Crt As String = "Ctrl_Period_Elec"
    Friend Shared Ctrl_Period_Elec_Init As String = "VeriELEC"
    Friend Shared Bateval_Lng As String = "Bateval"
    Friend Shared Bateval_Crt As String = "Bateval"
    Friend Shared Bateval_Init As String = "Bateval"
    Friend Shared Ctrl_Period_Levage_Lng As String = "Ctrl_Period_Levage"
    Friend Shared Ctrl_Period_Levage_Crt As String = "Ctrl_Period_Levage"
    Friend Shared Ctrl_Period_Levage_Init As String = "VeriLEVAGE"
    Friend Shared Handicape_Lng As String = "Handicape"
    Friend Shared Handicape_Crt As String = "Handicape"
    Friend Shared Handicape_Init As String = "Handicape"
    Friend Shared Logement_Decent_Lng As String = "Logement_Decent"
    Friend Shared Logement_Decent_Crt As String = "Logement_Decent"
    Friend Shared Logement_Decent_Init As String = "Logement_Decent"
    Friend Shared Hotel_Lng As String = "Hotel"
    Friend Shared Hotel_Crt As String = "Hotel"
    Friend Shared Hotel_Init As String = "Hotel"
    Friend Shared Residence_de_tourisme_Lng As String = "Residence_de_tourisme"
    Friend Shared Residence_de_tourisme_Crt As String = "Residence_de_tourisme"
    Friend Shared Residence_de_tourisme_Init As String = "Residence_de_tourisme"
    Friend Shared Camping_Lng As String = "Camping"
    Friend Shared Camping_Crt As String = "Camping"
    Friend Shared Camping_Init As String = "Camping"
    Friend Shared Residence_de_loisir_Lng As String = "Residence_de_loisir"
    Friend Shared Residence_de_loisir_Crt As String = "Residence_de_loisir"
    Friend Shared Residence_de_loisir_Init As String = "Residence_de_loisir"
    Friend Shared Village_de_vacances_Lng As String = "Village_de_vacances"
    Friend Shared Village_de_vacances_Crt As String = "Village_de_vacances"
    Friend Shared Village_de_vacances_Init As String = "Village_de_vacances"
    Friend Shared Residence_meublee_Lng As String = "Residence_meublee"
    Friend Shared Residence_meublee_Crt As String = "Residence_meublee"
    Friend Shared Residence_meublee_Init As String = "Residence_meublee"
    Friend Shared Village_en_residence_de_tourisme_Lng As String = "Village_en_residence_de_tourisme"
    Friend Shared Village_en_residence_de_tourisme_Crt As String = "Village_en_residence_de_tourisme"
    Friend Shared Village_en_residence_de_tourisme_Init As String = "Village_en_residence_de_tourisme"
    Friend Shared RT2012_av_Travaux_Lng As String = "RT2012_avant_Travaux"
    ''' <summary>
    ''' `RT2012_av_Travaux` and `RT2012_ap_Travaux` share the same `_Crt` and `_Init` value
    ''' "Etude_Thermique_RT2012", so only `_Lng` tells the two kinds apart.
    ''' </summary>
    Friend Shared RT2012_av_Travaux_Crt As String = "Etude_Thermique_RT2012"
    Friend Shared RT2012_av_Travaux_Init As String = "Etude_Thermique_RT2012"
    Friend Shared RT2012_ap_Travaux_Lng As String = "RT2012_apres_Travaux"
    Friend Shared RT2012_ap_Travaux_Crt As String = "Etude_Thermique_RT2012"
    Friend Shared RT2012_ap_Travaux_Init As String = "Etude_Thermique_RT2012"

    ''' <summary>
    ''' `_Lng` contains accented letters and differs wholly from `_Crt` "Model_interne" and `_Init`
    ''' "MODELE".
    ''' </summary>
    Friend Shared MdlInterne_Lng As String = "Gestion_des_modèles_Pièces_graphiques"
    Friend Shared MdlInterne_Crt As String = "Model_interne"
    Friend Shared MdlInterne_Init As String = "MODELE"



    ''' <summary>
    ''' The base kind uses "VeriHI" with a capital I, while the variants below use "VeriHi_", so a
    ''' prefix test on "VeriHI" with case-sensitive comparison matches only this kind.
    ''' </summary>
    Friend Shared HomeInspection_Lng As String = "VeriHI"
    Friend Shared HomeInspection_Crt As String = "VeriHI"
    Friend Shared HomeInspection_Init As String = "VeriHI"
    Friend Shared HomeInspection_4PT_Lng As String = "VeriHi_4_Points"
    Friend Shared HomeInspection_4PT_Crt As String = "VeriHi_4_Points"
    Friend Shared HomeInspection_4PT_Init As String = "VeriHi_4_Points"
    Friend Shared HomeInspection_Wind_Lng As String = "VeriHi_Window"
    Friend Shared HomeInspection_Wind_Crt As String = "VeriHi_Window"
    Friend Shared HomeInspection_Wind_Init As String = "VeriHi_Window"
    ''' <summary>
    ''' All three strings are identical, as for the other `HomeInspection` variants, so any of the
    ''' three can be used to identify this kind.
    ''' </summary>
    Friend Shared HomeInspection_Mold_Lng As String = "VeriHi_Moisiture"
    Friend Shared HomeInspection_Mold_Crt As String = "VeriHi_Moisiture"
    Friend Shared HomeInspection_Mold_Init As String = "VeriHi_Moisiture"


End Class

End Namespace
