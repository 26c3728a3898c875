' Holds a fixed catalogue of text labels for inspection and diagnostic missions and for building
' typologies, as shared String fields with no methods. Each entry is a triple of fields that share
' one prefix and end in _Lng, _Crt and _Init, so reading code picks a prefix and then one of the
' three suffixes. The first region covers mission kinds and the second covers typologies, and in
' many triples some or all three values are empty strings. The fields are Friend Shared, not
' ReadOnly or Const, so any code in the same assembly can overwrite a label, and every later
' reader in the process then sees the new value.
Namespace Virtualisation

''' <summary>
''' The class has no access modifier, so it is Friend at namespace level. Every member is Shared and
''' set by its initializer, so an instance would carry no state of its own.
''' </summary>
Class C_Missions_Nom_Missions_Starndards_US


#Region "Anomalies"


#Region "Amiante"

    ''' <summary>
    ''' In this first triple all three values differ: _Lng is the longest wording, _Crt a shorter
    ''' label for the same mission, and _Init a text that the asbestos triples below reuse.
    ''' </summary>
    Friend Shared Amiante_DTA_Lng As String = "Mission Dossier Technique Amiante"
    Friend Shared Amiante_DTA_Crt As String = "Diag DTA"
    Friend Shared Amiante_DTA_Init As String = "Mission DTA"


    Friend Shared Amiante_Vente_Lng As String = "Diagnostic d'Amiante Avant Vente"
    Friend Shared Amiante_Vente_Crt As String = "Diag Amiante Avant Vente"
    ''' <summary>
    ''' This _Init repeats Amiante_DTA_Init, so a lookup keyed on _Init text cannot tell the
    ''' pre-sale mission from the DTA mission; only the field prefix separates them.
    ''' </summary>
    Friend Shared Amiante_Vente_Init As String = "Mission DTA"

    Friend Shared Amiante_Strategie_Lng As String = "Mission de Strategie Echantillionage Amiante"
    Friend Shared Amiante_Strategie_Crt As String = "Strategie Echantillionage Amiante"
    Friend Shared Amiante_Strategie_Init As String = "Mission DTA"

    Friend Shared Amiante_Travaux_Lng As String = "Mission de Diagnostic Amiante Avant Travaux"
    Friend Shared Amiante_Travaux_Crt As String = "Diag Amiante Avant Travaux"
    Friend Shared Amiante_Travaux_Init As String = "Mission DTA"

    Friend Shared Amiante_Demol_Lng As String = "Mission de Diagnostic Amiante Avant Demolition"
    Friend Shared Amiante_Demol_Crt As String = "Diag Amiante Avant Demoli"
    ''' <summary>
    ''' From Amiante_DTA down to Amiante_ApTvx, every asbestos triple carries the same _Init text,
    ''' and Amiante_HAP below is the only one in the region that differs.
    ''' </summary>
    Friend Shared Amiante_Demol_Init As String = "Mission DTA"

    Friend Shared Amiante_DAPP_Lng As String = "Mission de Diagnostic Amiante Plomb et au Particules"
    ''' <summary>
    ''' The _Crt here is empty while _Lng is filled, so a caller that shows only the _Crt label gets
    ''' a zero-length string for this mission.
    ''' </summary>
    Friend Shared Amiante_DAPP_Crt As String = ""
    Friend Shared Amiante_DAPP_Init As String = "Mission DTA"

    Friend Shared Amiante_CtrlP_Lng As String = "Missions de contrôle périodique de l'état de conservation des materiaux amiante"
    Friend Shared Amiante_CtrlP_Crt As String = "Ctrl Périodique Amiante"
    Friend Shared Amiante_CtrlP_Init As String = "Mission DTA"


    ''' <summary>
    ''' The value ends with a space, so an exact comparison against a trimmed string, or against the
    ''' same words without the space, will not match it.
    ''' </summary>
    Friend Shared Amiante_M_Emp_Lng As String = "Mission d'Amiante Mise en Exploitation "
    Friend Shared Amiante_M_Emp_Crt As String = ""
    Friend Shared Amiante_M_Emp_Init As String = "Mission DTA"

    ''' <summary>
    ''' This is the reverse of the DAPP triple: _Lng is empty and only _Crt holds a label.
    ''' </summary>
    Friend Shared Amiante_ApTvx_Lng As String = ""
    Friend Shared Amiante_ApTvx_Crt As String = "Amiante apres travaux"
    Friend Shared Amiante_ApTvx_Init As String = "Mission DTA"

    Friend Shared Amiante_HAP_Lng As String = ""
    Friend Shared Amiante_HAP_Crt As String = ""
    ''' <summary>
    ''' Here _Lng and _Crt are empty and only _Init is filled, with text stating that no mission
    ''' applies; the termite triple below follows the same form.
    ''' </summary>
    Friend Shared Amiante_HAP_Init As String = "Aucune mission HAP"

#End Region 'Diag Amiante

#Region "Diag_termites"

    Friend Shared Diag_termites_Lng As String = ""
    Friend Shared Diag_termites_Crt As String = ""
    Friend Shared Diag_termites_Init As String = "Aucune mission termite"

#End Region

#Region "Diag_parasites"

    Friend Shared Diag_parasites_Lng As String = ""
    Friend Shared Diag_parasites_Crt As String = ""
    Friend Shared Diag_parasites_Init As String = "Aucune mission termite"

#End Region

#Region "Metrage_Carrez"

    Friend Shared Metrage_Carrez_Lng As String = ""
    Friend Shared Metrage_Carrez_Crt As String = ""
    ''' <summary>
    ''' Metrage_Carrez_Init and Mesurage_Boutin_Init hold the same text, so the two measurement
    ''' entries cannot be told apart through their _Init value.
    ''' </summary>
    Friend Shared Metrage_Carrez_Init As String = "Métrage"

#End Region

#Region "Mesurage_Boutin"

    Friend Shared Mesurage_Boutin_Lng As String = ""
    Friend Shared Mesurage_Boutin_Crt As String = ""
    Friend Shared Mesurage_Boutin_Init As String = "Métrage"

#End Region

#Region "Exposition plomb"

    ''' <summary>
    ''' Unlike the other _Lng values, this one is a sentence about how quantities are filled in, not
    ''' a mission title, and it is paired with an empty _Crt and an empty _Init.
    ''' </summary>
    Friend Shared Exposition_au_plomb_CREPTVX_Lng As String = "Selon Rapport Travaux Projet, quantities en rapport avec la méthode de remplissage de l'Evaluation par UO"
    Friend Shared Exposition_au_plomb_CREPTVX_Crt As String = ""
    Friend Shared Exposition_au_plomb_CREPTVX_Init As String = ""

    Friend Shared DRIPP_Lng As String = ""
    Friend Shared DRIPP_Crt As String = ""
    Friend Shared DRIPP_Init As String = ""

    ''' <summary>
    ''' Only _Lng is filled in this triple, and _Init is empty, as it is in all four lead triples in
    ''' this region.
    ''' </summary>
    Friend Shared Exposition_au_plomb_CREP_Lng As String = "Risques d'Exposition au Plomb"
    Friend Shared Exposition_au_plomb_CREP_Crt As String = ""
    Friend Shared Exposition_au_plomb_CREP_Init As String = ""

    Friend Shared Constat_apres_travaux_CREP_Lng As String = ""
    Friend Shared Constat_apres_travaux_CREP_Crt As String = ""
    Friend Shared Constat_apres_travaux_CREP_Init As String = ""

#End Region

#Region "Assainissement"

    Friend Shared Assainissement_Lng As String = ""
    Friend Shared Assainissement_Crt As String = ""
    ''' <summary>
    ''' Assainissement_Init and Gestion_Dechets_Init share this text, while every other triple from
    ''' Piscine through Ctrl_Period_Levage has an empty _Init.
    ''' </summary>
    Friend Shared Assainissement_Init As String = "Autre"

#End Region

#Region "Piscine"

    ''' <summary>
    ''' Each field in this triple is initialized to a zero-length String, not Nothing, so readers
    ''' can call String members on it without a null check.
    ''' </summary>
    Friend Shared Piscine_Lng As String = ""
    Friend Shared Piscine_Crt As String = ""
    Friend Shared Piscine_Init As String = ""

#End Region

#Region "Gaz"

    Friend Shared Gaz_Lng As String = ""
    Friend Shared Gaz_Crt As String = ""
    Friend Shared Gaz_Init As String = ""

#End Region

#Region "Electricité"

    Friend Shared Electricite_Lng As String = ""
    Friend Shared Electricite_Crt As String = ""
    Friend Shared Electricite_Init As String = ""

#End Region

#Region "Dossier Technique SRU"

    Friend Shared D_Technique_SRU_Lng As String = ""
    Friend Shared D_Technique_SRU_Crt As String = ""
    Friend Shared D_Technique_SRU_Init As String = ""

#End Region

#Region "Diag PEB"

    Friend Shared Diagnostic_de_Performance_Energetique_Lng As String = ""
    Friend Shared Diagnostic_de_Performance_Energetique_Crt As String = ""
    Friend Shared Diagnostic_de_Performance_Energetique_Init As String = ""

#End Region

#Region "DPE Guadaloupe"

    Friend Shared Diagnostic_de_Performance_Energetique_Guadloupe_Lng As String = ""
    Friend Shared Diagnostic_de_Performance_Energetique_Guadloupe_Crt As String = ""
    Friend Shared Diagnostic_de_Performance_Energetique_Guadloupe_Init As String = ""

#End Region

#Region "Pret à taux zéro"

    Friend Shared Pret_a_taux_zero_Lng As String = ""
    Friend Shared Pret_a_taux_zero_Crt As String = ""
    Friend Shared Pret_a_taux_zero_Init As String = ""

#End Region

#Region "ERNMT"

    Friend Shared Etat_des_Risques_Naturels_Miniers_et_Technologiques_Lng As String = ""
    Friend Shared Etat_des_Risques_Naturels_Miniers_et_Technologiques_Crt As String = ""
    Friend Shared Etat_des_Risques_Naturels_Miniers_et_Technologiques_Init As String = ""

#End Region

#Region "CertifHabilitabilite"

    Friend Shared CertifHabilitabilite_Lng As String = ""
    ''' <summary>
    ''' Only _Crt is filled in this triple, and like Amiante_M_Emp_Lng its value ends with a space,
    ''' which an exact comparison must include to match.
    ''' </summary>
    Friend Shared CertifHabilitabilite_Crt As String = "Certificat d'Habilitabilite "
    Friend Shared CertifHabilitabilite_Init As String = ""

#End Region

#Region "Etat_des_lieux"

    Friend Shared Etat_des_lieux_Lng As String = ""
    Friend Shared Etat_des_lieux_Crt As String = ""
    Friend Shared Etat_des_lieux_Init As String = ""

#End Region

#Region "Diag_plomb_dans_l_eau"

    Friend Shared Diag_plomb_dans_l_eau_Lng As String = ""
    Friend Shared Diag_plomb_dans_l_eau_Crt As String = ""
    Friend Shared Diag_plomb_dans_l_eau_Init As String = ""

#End Region

#Region "Ascenseur"

    Friend Shared Ascenseur_Lng As String = ""
    Friend Shared Ascenseur_Crt As String = ""
    Friend Shared Ascenseur_Init As String = ""

#End Region

#Region "Radon"

    Friend Shared Radon_Lng As String = ""
    Friend Shared Radon_Crt As String = ""
    Friend Shared Radon_Init As String = ""

#End Region

#Region "Incendie"

    Friend Shared Incendie_Lng As String = ""
    Friend Shared Incendie_Crt As String = ""
    Friend Shared Incendie_Init As String = ""

#End Region

#Region "Diag_Handicap"

    ''' <summary>
    ''' These fields use the prefix Diag_Handicape, which differs from the region name and from the
    ''' Handicape triple in the typology section, so the two entries are read through different
    ''' field names.
    ''' </summary>
    Friend Shared Diag_Handicape_Lng As String = ""
    Friend Shared Diag_Handicape_Crt As String = ""
    Friend Shared Diag_Handicape_Init As String = ""

#End Region

#Region "Diag_Performance_Numerique"

    Friend Shared Diag_Performance_Numerique_Lng As String = ""
    Friend Shared Diag_Performance_Numerique_Crt As String = ""
    Friend Shared Diag_Performance_Numerique_Init As String = ""

#End Region

#Region "Infiltromètrie"

    Friend Shared Infiltrometrie_Lng As String = ""
    Friend Shared Infiltrometrie_Crt As String = ""
    Friend Shared Infiltrometrie_Init As String = ""

#End Region

#Region "Gestion_Dechets"

    Friend Shared Gestion_Dechets_Lng As String = ""
    Friend Shared Gestion_Dechets_Crt As String = ""
    ''' <summary>
    ''' This _Init has the same text as Assainissement_Init, so an _Init value alone does not
    ''' identify which of the two missions it came from.
    ''' </summary>
    Friend Shared Gestion_Dechets_Init As String = "Autre"

#End Region

#Region "Tantiemes_de_copro"

    Friend Shared Tantiemes_de_copro_Lng As String = ""
    Friend Shared Tantiemes_de_copro_Crt As String = ""
    Friend Shared Tantiemes_de_copro_Init As String = ""

#End Region

#Region "Ctrl_Climatisation"

    Friend Shared Ctrl_Climatisation_Lng As String = ""
    Friend Shared Ctrl_Climatisation_Crt As String = ""
    Friend Shared Ctrl_Climatisation_Init As String = ""

#End Region

#Region "Ctrl_Period_Gaz"

    Friend Shared Ctrl_Period_Gaz_Lng As String = ""
    Friend Shared Ctrl_Period_Gaz_Crt As String = ""
    Friend Shared Ctrl_Period_Gaz_Init As String = ""

#End Region

#Region "Risques_Professionnels"

    Friend Shared Risques_Professionnels_Lng As String = ""
    Friend Shared Risques_Professionnels_Crt As String = ""
    Friend Shared Risques_Professionnels_Init As String = ""

#End Region

#Region "Ctrl_Period_Elec"

    Friend Shared Ctrl_Period_Elec_Lng As String = ""
    Friend Shared Ctrl_Period_Elec_Crt As String = ""
    Friend Shared Ctrl_Period_Elec_Init As String = ""

#End Region

#Region "Bateval"

    Friend Shared Bateval_Lng As String = ""
    Friend Shared Bateval_Crt As String = ""
    Friend Shared Bateval_Init As String = ""

#End Region

#Region "Ctrl_Period_Levage"

    Friend Shared Ctrl_Period_Levage_Lng As String = ""
    Friend Shared Ctrl_Period_Levage_Crt As String = ""
    Friend Shared Ctrl_Period_Levage_Init As String = ""

#End Region

#End Region ' Anomalies


#Region "Typologie"

#Region "Hotel"

    ''' <summary>
    ''' From here to the end of the class, every _Lng, _Crt and _Init field is an empty string, but
    ''' the triples keep the same three-suffix layout, so code can select them with the same prefix
    ''' rule as the mission fields.
    ''' </summary>
    Friend Shared Hotel_Lng As String = ""
    Friend Shared Hotel_Crt As String = ""
    Friend Shared Hotel_Init As String = ""

#End Region

#Region "Handicape"

    Friend Shared Handicape_Lng As String = ""
    Friend Shared Handicape_Crt As String = ""
    Friend Shared Handicape_Init As String = ""

#End Region

#Region "Logement_Decent"

    Friend Shared Logement_Decent_Lng As String = ""
    Friend Shared Logement_Decent_Crt As String = ""
    Friend Shared Logement_Decent_Init As String = ""

#End Region

#Region "Residence_de_tourisme"

    Friend Shared Residence_de_tourisme_Lng As String = ""
    Friend Shared Residence_de_tourisme_Crt As String = ""
    Friend Shared Residence_de_tourisme_Init As String = ""

#End Region

#Region "Camping"

    Friend Shared Camping_Lng As String = ""
    Friend Shared Camping_Crt As String = ""
    Friend Shared Camping_Init As String = ""

#End Region

#Region "Residence_de_loisir"

    Friend Shared Residence_de_loisir_Lng As String = ""
    Friend Shared Residence_de_loisir_Crt As String = ""
    Friend Shared Residence_de_loisir_Init As String = ""

#End Region

#Region "Village_de_vacances"

    Friend Shared Village_de_vacances_Lng As String = ""
    Friend Shared Village_de_vacances_Crt As String = ""
    Friend Shared Village_de_vacances_Init As String = ""

#End Region

#Region "Residence_meublee"

    Friend Shared Residence_meublee_Lng As String = ""
    Friend Shared Residence_meublee_Crt As String = ""
    Friend Shared Residence_meublee_Init As String = ""

#End Region

#Region "Village_en_residence_de_tourisme"

    Friend Shared Village_en_residence_de_tourisme_Lng As String = ""
    Friend Shared Village_en_residence_de_tourisme_Crt As String = ""
    Friend Shared Village_en_residence_de_tourisme_Init As String = ""

#End Region

#Region "RT2012_av_Travaux"

    Friend Shared RT2012_av_Travaux_Lng As String = ""
    Friend Shared RT2012_av_Travaux_Crt As String = ""
    Friend Shared RT2012_av_Travaux_Init As String = ""

#End Region

#Region "RT2012_ap_Travaux"

    Friend Shared RT2012_ap_Travaux_Lng As String = ""
    Friend Shared RT2012_ap_Travaux_Crt As String = ""
    Friend Shared RT2012_ap_Travaux_Init As String = ""

#End Region

#Region "MdlInterne"

    Friend Shared MdlInterne_Lng As String = ""
    Friend Shared MdlInterne_Crt As String = ""
    Friend Shared MdlInterne_Init As String = ""

#End Region

#Region "HomeInspection"

    ''' <summary>
    ''' HomeInspection and its _4PT, _Wind and _Mold variants are four separate triples, so each
    ''' variant is read through its own field names and not derived from the base prefix.
    ''' </summary>
    Friend Shared HomeInspection_Lng As String = ""
    Friend Shared HomeInspection_Crt As String = ""
    Friend Shared HomeInspection_Init As String = ""

#End Region

#Region "HomeInspection_4PT"

    Friend Shared HomeInspection_4PT_Lng As String = ""
    Friend Shared HomeInspection_4PT_Crt As String = ""
    Friend Shared HomeInspection_4PT_Init As String = ""

#End Region

#Region "HomeInspection_Wind"

    Friend Shared HomeInspection_Wind_Lng As String = ""
    Friend Shared HomeInspection_Wind_Crt As String = ""
    Friend Shared HomeInspection_Wind_Init As String = ""

#End Region

#Region "HomeInspection_Mold"

    ''' <summary>
    ''' This is the last triple in the class; a new entry would follow the same pattern of three
    ''' Friend Shared String fields inside a named #Region, and it can be reassigned at run time
    ''' like the others.
    ''' </summary>
    Friend Shared HomeInspection_Mold_Lng As String = ""
    Friend Shared HomeInspection_Mold_Crt As String = ""
    Friend Shared HomeInspection_Mold_Init As String = ""

#End Region

#End Region ' Typologie

End Class

End Namespace
