' Holds three text values for each kind of mission as shared string fields, grouped by topic, and
' starts every one of them as an empty string. The class has no methods of its own. A shared
' constructor assigns all the fields once, before the first access to any shared member. After
' that the values last for the rest of the process, and any code in the assembly can read or
' replace them directly through Friend access. Each mission kind uses one naming pattern, a stem
' followed by _Lng, _Crt and _Init, except the gas triple, whose middle field is GasShort.
Namespace Torlavo.Virtualisation

''' <summary>
''' Every member is Shared, so callers use the fields through the class name and need no instance;
''' creating an instance would add no state of its own, and Friend scope keeps all of this inside
''' the assembly.
''' </summary>
Friend Class C_Missions_Nom_Missions_Starndards_ES
    ''' <summary>
    ''' Runs once, the first time any shared field of the class is read or written, so callers never
    ''' see the default Nothing in a field assigned here. For example, calling Length on Radon_Init
    ''' returns 0 instead of throwing. This constructor does not run again, so it never resets a
    ''' value that other code stores later.
    ''' </summary>
    Shared Sub New()

#Region "Amiante"
        ' Assignments follow the same stem order and region grouping as the declarations below.
        ' Adding a mission kind means declaring its three fields and also adding three empty
        ' assignments here; a field that is declared but left out of this list starts as Nothing
        ' rather than an empty string.
        Amiante_DTA_Lng = ""
        Amiante_DTA_Crt = ""
        Amiante_DTA_Init = ""

        Amiante_Vente_Lng = ""
        Amiante_Vente_Crt = ""
        Amiante_Vente_Init = ""

        Amiante_Travaux_Lng = ""
        Amiante_Travaux_Crt = ""
        Amiante_Travaux_Init = ""

        Amiante_Demol_Lng = ""
        Amiante_Demol_Crt = ""
        Amiante_Demol_Init = ""

        Amiante_ApTvx_Lng = ""
        Amiante_ApTvx_Crt = ""
        Amiante_ApTvx_Init = ""

        Amiante_HAP_Lng = ""
        Amiante_HAP_Crt = ""
        Amiante_HAP_Init = ""

        Amiante_CtrlP_Lng = ""
        Amiante_CtrlP_Crt = ""
        Amiante_CtrlP_Init = ""

        Amiante_M_Emp_Lng = ""
        Amiante_M_Emp_Crt = ""
        Amiante_M_Emp_Init = ""

        Amiante_DAPP_Lng = ""
        Amiante_DAPP_Crt = ""
        Amiante_DAPP_Init = ""

        Amiante_Strategie_Lng = ""
        Amiante_Strategie_Crt = ""
        Amiante_Strategie_Init = ""

        Diag_termites_Lng = ""
        Diag_termites_Crt = ""
        Diag_termites_Init = ""

        Diag_parasites_Lng = ""
        Diag_parasites_Crt = ""
        Diag_parasites_Init = ""

#End Region

#Region "Métrage & plomb"
        ' Metrage_Carrez and Mesurage_Boutin are separate stems with separate triples, so a value
        ' stored for one never shows up under the other.
        Metrage_Carrez_Lng = ""
        Metrage_Carrez_Crt = ""
        Metrage_Carrez_Init = ""

        Mesurage_Boutin_Lng = ""
        Mesurage_Boutin_Crt = ""
        Mesurage_Boutin_Init = ""

        DRIPP_Lng = ""
        DRIPP_Crt = ""
        DRIPP_Init = ""

        Constat_apres_travaux_CREP_Lng = ""
        Constat_apres_travaux_CREP_Crt = ""
        Constat_apres_travaux_CREP_Init = ""

        Exposition_au_plomb_CREPTVX_Lng = ""
        Exposition_au_plomb_CREPTVX_Crt = ""
        Exposition_au_plomb_CREPTVX_Init = ""

        Exposition_au_plomb_CREP_Lng = ""
        Exposition_au_plomb_CREP_Crt = ""
        Exposition_au_plomb_CREP_Init = ""
#End Region

#Region "Assainissement, Electricité & Gaz"
        Assainissement_Lng = ""
        Assainissement_Crt = ""
        Assainissement_Init = ""

        Piscine_Lng = ""
        Piscine_Crt = ""
        Piscine_Init = ""

        Gaz_Lng = ""
        ' The gas triple's middle value lives in GasShort, not in a Gaz_Crt field, so the
        ' stem-plus-suffix pattern does not hold for this one field and any reference to it has to
        ' use the name GasShort.
        GasShort = ""
        Gaz_Init = ""

        Electricite_Lng = ""
        Electricite_Crt = ""
        Electricite_Init = ""

        D_Technique_SRU_Lng = ""
        D_Technique_SRU_Crt = ""
        D_Technique_SRU_Init = ""
#End Region

#Region "Energie, ERNMT..."
        ' This region holds twenty-one triples; the Guadloupe stem is its own triple beside the
        ' plain Diagnostic_de_Performance_Energetique one, and both start empty independently.
        Diagnostic_de_Performance_Energetique_Lng = ""
        Diagnostic_de_Performance_Energetique_Crt = ""
        Diagnostic_de_Performance_Energetique_Init = ""

        Diagnostic_de_Performance_Energetique_Guadloupe_Lng = ""
        Diagnostic_de_Performance_Energetique_Guadloupe_Crt = ""
        Diagnostic_de_Performance_Energetique_Guadloupe_Init = ""

        Pret_a_taux_zero_Lng = ""
        Pret_a_taux_zero_Crt = ""
        Pret_a_taux_zero_Init = ""

        Etat_des_Risques_Naturels_Miniers_et_Technologiques_Lng = ""
        Etat_des_Risques_Naturels_Miniers_et_Technologiques_Crt = ""
        Etat_des_Risques_Naturels_Miniers_et_Technologiques_Init = ""

        CertifHabilitabilite_Lng = ""
        CertifHabilitabilite_Crt = ""
        CertifHabilitabilite_Init = ""

        Etat_des_lieux_Lng = ""
        Etat_des_lieux_Crt = ""
        Etat_des_lieux_Init = ""

        Diag_plomb_dans_l_eau_Lng = ""
        Diag_plomb_dans_l_eau_Crt = ""
        Diag_plomb_dans_l_eau_Init = ""

        Ascenseur_Lng = ""
        Ascenseur_Crt = ""
        Ascenseur_Init = ""

        Radon_Lng = ""
        Radon_Crt = ""
        Radon_Init = ""

        Incendie_Lng = ""
        Incendie_Crt = ""
        Incendie_Init = ""

        ' Diag_Handicape here and Handicape in the audit region are two different stems, each with
        ' its own three fields, so setting one leaves the other unchanged.
        Diag_Handicape_Lng = ""
        Diag_Handicape_Crt = ""
        Diag_Handicape_Init = ""

        Diag_Performance_Numerique_Lng = ""
        Diag_Performance_Numerique_Crt = ""
        Diag_Performance_Numerique_Init = ""

        Infiltrometrie_Lng = ""
        Infiltrometrie_Crt = ""
        Infiltrometrie_Init = ""

        Gestion_Dechets_Lng = ""
        Gestion_Dechets_Crt = ""
        Gestion_Dechets_Init = ""

        Tantiemes_de_copro_Lng = ""
        Tantiemes_de_copro_Crt = ""
        Tantiemes_de_copro_Init = ""

        Ctrl_Climatisation_Lng = ""
        Ctrl_Climatisation_Crt = ""
        Ctrl_Climatisation_Init = ""

        ' Ctrl_Period_Gaz is separate from the Gaz triple above, and its middle field keeps the
        ' usual _Crt suffix, unlike GasShort.
        Ctrl_Period_Gaz_Lng = ""
        Ctrl_Period_Gaz_Crt = ""
        Ctrl_Period_Gaz_Init = ""

        Risques_Professionnels_Lng = ""
        Risques_Professionnels_Crt = ""
        Risques_Professionnels_Init = ""

        Ctrl_Period_Elec_Lng = ""
        Ctrl_Period_Elec_Crt = ""
        Ctrl_Period_Elec_Init = ""

        Bateval_Lng = ""
        Bateval_Crt = ""
        Bateval_Init = ""

        Ctrl_Period_Levage_Lng = ""
        Ctrl_Period_Levage_Crt = ""
        Ctrl_Period_Levage_Init = ""

#End Region

#Region "Audit & EPCL"
        Hotel_Lng = ""
        Hotel_Crt = ""
        Hotel_Init = ""

        Handicape_Lng = ""
        Handicape_Crt = ""
        Handicape_Init = ""

        Logement_Decent_Lng = ""
        Logement_Decent_Crt = ""
        Logement_Decent_Init = ""

        Residence_de_tourisme_Lng = ""
        Residence_de_tourisme_Crt = ""
        Residence_de_tourisme_Init = ""

        Camping_Lng = ""
        Camping_Crt = ""
        Camping_Init = ""

        Residence_de_loisir_Lng = ""
        Residence_de_loisir_Crt = ""
        Residence_de_loisir_Init = ""

        Village_de_vacances_Lng = ""
        Village_de_vacances_Crt = ""
        Village_de_vacances_Init = ""

        Residence_meublee_Lng = ""
        Residence_meublee_Crt = ""
        Residence_meublee_Init = ""

        Village_en_residence_de_tourisme_Lng = ""
        Village_en_residence_de_tourisme_Crt = ""
        Village_en_residence_de_tourisme_Init = ""
#End Region

#Region "RT2012"
        ' The av and ap stems are two independent triples, each starting as an empty string.
        RT2012_av_Travaux_Lng = ""
        RT2012_av_Travaux_Crt = ""
        RT2012_av_Travaux_Init = ""

        RT2012_ap_Travaux_Lng = ""
        RT2012_ap_Travaux_Crt = ""
        RT2012_ap_Travaux_Init = ""
#End Region

#Region "Sondage, Fuite, Etiquetage"
        ' Region titles only group code in the editor and do not affect the fields; this region
        ' contains the single MdlInterne triple.
        MdlInterne_Lng = ""
        MdlInterne_Crt = ""
        MdlInterne_Init = ""
#End Region

#Region "Home Inspection"
        ' The four Home Inspection stems share the HomeInspection prefix but are independent
        ' triples, so storing a value in HomeInspection_Init leaves the _4PT, _Wind and _Mold
        ' variants as they were.
        HomeInspection_Lng = ""
        HomeInspection_Crt = ""
        HomeInspection_Init = ""

        HomeInspection_4PT_Lng = ""
        HomeInspection_4PT_Crt = ""
        HomeInspection_4PT_Init = ""

        HomeInspection_Wind_Lng = ""
        HomeInspection_Wind_Crt = ""
        HomeInspection_Wind_Init = ""

        HomeInspection_Mold_Lng = ""
        HomeInspection_Mold_Crt = ""
        HomeInspection_Mold_Init = ""

#End Region

    End Sub

#Region "Amiante"
    ''' <summary>
    ''' These are plain shared fields, not ReadOnly and not properties. Any code in the assembly can
    ''' assign them at any time, and every later reader in the process sees the new value. Nothing
    ''' in this class synchronises access to them across threads.
    ''' </summary>
    Friend Shared Amiante_DTA_Lng As String
    Friend Shared Amiante_DTA_Crt As String
    Friend Shared Amiante_DTA_Init As String

    Friend Shared Amiante_Vente_Lng As String
    Friend Shared Amiante_Vente_Crt As String
    Friend Shared Amiante_Vente_Init As String

    Friend Shared Amiante_Travaux_Lng As String
    Friend Shared Amiante_Travaux_Crt As String
    Friend Shared Amiante_Travaux_Init As String

    Friend Shared Amiante_Demol_Lng As String
    Friend Shared Amiante_Demol_Crt As String
    Friend Shared Amiante_Demol_Init As String

    Friend Shared Amiante_ApTvx_Lng As String
    Friend Shared Amiante_ApTvx_Crt As String
    Friend Shared Amiante_ApTvx_Init As String

    Friend Shared Amiante_HAP_Lng As String
    Friend Shared Amiante_HAP_Crt As String
    Friend Shared Amiante_HAP_Init As String

    Friend Shared Amiante_CtrlP_Lng As String
    Friend Shared Amiante_CtrlP_Crt As String
    Friend Shared Amiante_CtrlP_Init As String

    Friend Shared Amiante_M_Emp_Lng As String
    Friend Shared Amiante_M_Emp_Crt As String
    Friend Shared Amiante_M_Emp_Init As String

    Friend Shared Amiante_DAPP_Lng As String
    Friend Shared Amiante_DAPP_Crt As String
    Friend Shared Amiante_DAPP_Init As String

    Friend Shared Amiante_Strategie_Lng As String
    Friend Shared Amiante_Strategie_Crt As String
    Friend Shared Amiante_Strategie_Init As String

    Friend Shared Diag_termites_Lng As String
    Friend Shared Diag_termites_Crt As String
    Friend Shared Diag_termites_Init As String

    Friend Shared Diag_parasites_Lng As String
    Friend Shared Diag_parasites_Crt As String
    Friend Shared Diag_parasites_Init As String

#End Region

#Region "Métrage & plomb"
    ''' <summary>
    ''' Declarations mirror the constructor region for region and stem for stem, which is what
    ''' ensures every field listed here begins as an empty string.
    ''' </summary>
    Friend Shared Metrage_Carrez_Lng As String
    Friend Shared Metrage_Carrez_Crt As String
    Friend Shared Metrage_Carrez_Init As String

    Friend Shared Mesurage_Boutin_Lng As String
    Friend Shared Mesurage_Boutin_Crt As String
    Friend Shared Mesurage_Boutin_Init As String

    Friend Shared DRIPP_Lng As String
    Friend Shared DRIPP_Crt As String
    Friend Shared DRIPP_Init As String

    Friend Shared Constat_apres_travaux_CREP_Lng As String
    Friend Shared Constat_apres_travaux_CREP_Crt As String
    Friend Shared Constat_apres_travaux_CREP_Init As String

    Friend Shared Exposition_au_plomb_CREPTVX_Lng As String
    Friend Shared Exposition_au_plomb_CREPTVX_Crt As String
    Friend Shared Exposition_au_plomb_CREPTVX_Init As String

    Friend Shared Exposition_au_plomb_CREP_Lng As String
    Friend Shared Exposition_au_plomb_CREP_Crt As String
    Friend Shared Exposition_au_plomb_CREP_Init As String
#End Region

#Region "Assainissement, Electricité & Gaz"
    Friend Shared Assainissement_Lng As String
    Friend Shared Assainissement_Crt As String
    Friend Shared Assainissement_Init As String

    Friend Shared Piscine_Lng As String
    Friend Shared Piscine_Crt As String
    Friend Shared Piscine_Init As String

    Friend Shared Gaz_Lng As String
    ''' <summary>
    ''' This is the only declared field that breaks the stem-plus-suffix naming. The constructor
    ''' still initialises it under this name, so it begins empty like the rest.
    ''' </summary>
    Friend Shared GasShort As String
    Friend Shared Gaz_Init As String

    Friend Shared Electricite_Lng As String
    Friend Shared Electricite_Crt As String
    Friend Shared Electricite_Init As String

    Friend Shared D_Technique_SRU_Lng As String
    Friend Shared D_Technique_SRU_Crt As String
    Friend Shared D_Technique_SRU_Init As String
#End Region

#Region "Energie, ERNMT..."
    Friend Shared Diagnostic_de_Performance_Energetique_Lng As String
    Friend Shared Diagnostic_de_Performance_Energetique_Crt As String
    Friend Shared Diagnostic_de_Performance_Energetique_Init As String

    Friend Shared Diagnostic_de_Performance_Energetique_Guadloupe_Lng As String
    Friend Shared Diagnostic_de_Performance_Energetique_Guadloupe_Crt As String
    Friend Shared Diagnostic_de_Performance_Energetique_Guadloupe_Init As String

    Friend Shared Pret_a_taux_zero_Lng As String
    Friend Shared Pret_a_taux_zero_Crt As String
    Friend Shared Pret_a_taux_zero_Init As String

    ''' <summary>
    ''' The _Lng, _Crt and _Init fields of a stem are three separate variables. Storing a value in
    ''' one of them neither copies into nor clears the other two.
    ''' </summary>
    Friend Shared Etat_des_Risques_Naturels_Miniers_et_Technologiques_Lng As String
    Friend Shared Etat_des_Risques_Naturels_Miniers_et_Technologiques_Crt As String
    Friend Shared Etat_des_Risques_Naturels_Miniers_et_Technologiques_Init As String

    Friend Shared CertifHabilitabilite_Lng As String
    Friend Shared CertifHabilitabilite_Crt As String
    Friend Shared CertifHabilitabilite_Init As String

    Friend Shared Etat_des_lieux_Lng As String
    Friend Shared Etat_des_lieux_Crt As String
    Friend Shared Etat_des_lieux_Init As String

    Friend Shared Diag_plomb_dans_l_eau_Lng As String
    Friend Shared Diag_plomb_dans_l_eau_Crt As String
    Friend Shared Diag_plomb_dans_l_eau_Init As String

    Friend Shared Ascenseur_Lng As String
    Friend Shared Ascenseur_Crt As String
    Friend Shared Ascenseur_Init As String

    Friend Shared Radon_Lng As String
    Friend Shared Radon_Crt As String
    Friend Shared Radon_Init As String

    Friend Shared Incendie_Lng As String
    Friend Shared Incendie_Crt As String
    Friend Shared Incendie_Init As String

    Friend Shared Diag_Handicape_Lng As String
    Friend Shared Diag_Handicape_Crt As String
    Friend Shared Diag_Handicape_Init As String

    Friend Shared Diag_Performance_Numerique_Lng As String
    Friend Shared Diag_Performance_Numerique_Crt As String
    Friend Shared Diag_Performance_Numerique_Init As String

    Friend Shared Infiltrometrie_Lng As String
    Friend Shared Infiltrometrie_Crt As String
    Friend Shared Infiltrometrie_Init As String

    Friend Shared Gestion_Dechets_Lng As String
    Friend Shared Gestion_Dechets_Crt As String
    Friend Shared Gestion_Dechets_Init As String

    Friend Shared Tantiemes_de_copro_Lng As String
    Friend Shared Tantiemes_de_copro_Crt As String
    Friend Shared Tantiemes_de_copro_Init As String

    Friend Shared Ctrl_Climatisation_Lng As String
    Friend Shared Ctrl_Climatisation_Crt As String
    Friend Shared Ctrl_Climatisation_Init As String

    Friend Shared Ctrl_Period_Gaz_Lng As String
    Friend Shared Ctrl_Period_Gaz_Crt As String
    Friend Shared Ctrl_Period_Gaz_Init As String

    Friend Shared Risques_Professionnels_Lng As String
    Friend Shared Risques_Professionnels_Crt As String
    Friend Shared Risques_Professionnels_Init As String

    Friend Shared Ctrl_Period_Elec_Lng As String
    Friend Shared Ctrl_Period_Elec_Crt As String
    Friend Shared Ctrl_Period_Elec_Init As String

    Friend Shared Bateval_Lng As String
    Friend Shared Bateval_Crt As String
    Friend Shared Bateval_Init As String

    Friend Shared Ctrl_Period_Levage_Lng As String
    Friend Shared Ctrl_Period_Levage_Crt As String
    Friend Shared Ctrl_Period_Levage_Init As String
#End Region

#Region "Audit & EPCL"
    ''' <summary>
    ''' The audit region holds nine triples, and each one is initialised in the constructor region
    ''' of the same name.
    ''' </summary>
    Friend Shared Hotel_Lng As String
    Friend Shared Hotel_Crt As String
    Friend Shared Hotel_Init As String

    Friend Shared Handicape_Lng As String
    Friend Shared Handicape_Crt As String
    Friend Shared Handicape_Init As String

    Friend Shared Logement_Decent_Lng As String
    Friend Shared Logement_Decent_Crt As String
    Friend Shared Logement_Decent_Init As String

    Friend Shared Residence_de_tourisme_Lng As String
    Friend Shared Residence_de_tourisme_Crt As String
    Friend Shared Residence_de_tourisme_Init As String

    Friend Shared Camping_Lng As String
    Friend Shared Camping_Crt As String
    Friend Shared Camping_Init As String

    Friend Shared Residence_de_loisir_Lng As String
    Friend Shared Residence_de_loisir_Crt As String
    Friend Shared Residence_de_loisir_Init As String

    Friend Shared Village_de_vacances_Lng As String
    Friend Shared Village_de_vacances_Crt As String
    Friend Shared Village_de_vacances_Init As String

    Friend Shared Residence_meublee_Lng As String
    Friend Shared Residence_meublee_Crt As String
    Friend Shared Residence_meublee_Init As String

    Friend Shared Village_en_residence_de_tourisme_Lng As String
    Friend Shared Village_en_residence_de_tourisme_Crt As String
    Friend Shared Village_en_residence_de_tourisme_Init As String
#End Region

#Region "RT2012"
    ''' <summary>
    ''' Both RT2012 stems keep the standard suffix pattern, so all six of these fields are set to
    ''' empty strings together when the constructor runs.
    ''' </summary>
    Friend Shared RT2012_av_Travaux_Lng As String
    Friend Shared RT2012_av_Travaux_Crt As String
    Friend Shared RT2012_av_Travaux_Init As String

    Friend Shared RT2012_ap_Travaux_Lng As String
    Friend Shared RT2012_ap_Travaux_Crt As String
    Friend Shared RT2012_ap_Travaux_Init As String
#End Region

#Region "Sondage, Fuite, Etiquetage"
    Friend Shared MdlInterne_Lng As String
    Friend Shared MdlInterne_Crt As String
    Friend Shared MdlInterne_Init As String
#End Region

#Region "Home Inspection"
    ''' <summary>
    ''' This is the last group of declarations. Every field from the top of the class down to
    ''' HomeInspection_Mold_Init has a matching empty-string assignment in the shared constructor,
    ''' so none of them starts as Nothing.
    ''' </summary>
    Friend Shared HomeInspection_Lng As String
    Friend Shared HomeInspection_Crt As String
    Friend Shared HomeInspection_Init As String

    Friend Shared HomeInspection_4PT_Lng As String
    Friend Shared HomeInspection_4PT_Crt As String
    Friend Shared HomeInspection_4PT_Init As String

    Friend Shared HomeInspection_Wind_Lng As String
    Friend Shared HomeInspection_Wind_Crt As String
    Friend Shared HomeInspection_Wind_Init As String

    Friend Shared HomeInspection_Mold_Lng As String
    Friend Shared HomeInspection_Mold_Crt As String
    Friend Shared HomeInspection_Mold_Init As String
#End Region

End Class

End Namespace
