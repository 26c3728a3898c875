' Holds a set of String values, three per mission name, that code anywhere in the assembly can
' read and write without creating an instance. Each mission name in the list gets a trio of fields
' ending in _Lng, _Crt and _Init, always declared in that order. The class has no methods or
' constructor logic, so all filling and reading of these values happens in other code, and nothing
' here imposes an order of calls.
Namespace Virtualisation
 ''' <summary>
 ''' The class has no access modifier inside a namespace, so it is Friend and visible only within
 ''' its assembly. It has no instance members, so creating an instance offers nothing beyond the
 ''' Shared fields.
 ''' </summary>
 Class C_Missions_Nom_Missions_Starndards_ES
  ''' <summary>
  ''' This is one declaration statement joined by line continuations, so the single As String at its
  ''' end types every name in the list and none falls back to Object. Being Shared, each field has
  ''' one copy for the application domain and holds Nothing until some code assigns it. To add a
  ''' mission, append its three names with a leading comma on a continued line ending in an
  ''' underscore, keeping the _Lng, _Crt, _Init pattern.
  ''' </summary>
  Friend Shared Amiante_DTA_Lng, Amiante_DTA_Crt, Amiante_DTA_Init, Amiante_Vente_Lng, Amiante_Vente_Crt, Amiante_Vente_Init, Amiante_Travaux_Lng, Amiante_Travaux_Crt, Amiante_Travaux_Init _
  , Amiante_Demol_Lng, Amiante_Demol_Crt, Amiante_Demol_Init, Amiante_ApTvx_Lng, Amiante_ApTvx_Crt, Amiante_ApTvx_Init, Amiante_HAP_Lng, Amiante_HAP_Crt, Amiante_HAP_Init _
  , Amiante_CtrlP_Lng, Amiante_CtrlP_Crt, Amiante_CtrlP_Init, Amiante_M_Emp_Lng, Amiante_M_Emp_Crt, Amiante_M_Emp_Init, Amiante_DAPP_Lng, Amiante_DAPP_Crt, Amiante_DAPP_Init _
  , Amiante_Strategie_Lng, Amiante_Strategie_Crt, Amiante_Strategie_Init _
  , Diag_termites_Lng, Diag_termites_Crt, Diag_termites_Init, Diag_parasites_Lng, Diag_parasites_Crt, Diag_parasites_Init _
  , Metrage_Carrez_Lng, Metrage_Carrez_Crt, Metrage_Carrez_Init, Mesurage_Boutin_Lng, Mesurage_Boutin_Crt, Mesurage_Boutin_Init _
  , DRIPP_Lng, DRIPP_Crt, DRIPP_Init _
  , Constat_apres_travaux_CREP_Lng, Constat_apres_travaux_CREP_Crt, Constat_apres_travaux_CREP_Init _
  , Exposition_au_plomb_CREPTVX_Lng, Exposition_au_plomb_CREPTVX_Crt, Exposition_au_plomb_CREPTVX_Init _
  , Exposition_au_plomb_CREP_Lng, Exposition_au_plomb_CREP_Crt, Exposition_au_plomb_CREP_Init _
  , Assainissement_Lng, Assainissement_Crt, Assainissement_Init, Piscine_Lng, Piscine_Crt, Piscine_Init _
  , Gaz_Lng, Gaz_Crt, Gaz_Init, Electricite_Lng, Electricite_Crt, Electricite_Init _
  , D_Technique_SRU_Lng, D_Technique_SRU_Crt, D_Technique_SRU_Init _
  , Diagnostic_de_Performance_Energetique_Lng, Diagnostic_de_Performance_Energetique_Crt, Diagnostic_de_Performance_Energetique_Init _
  , Diagnostic_de_Performance_Energetique_Guadloupe_Lng, Diagnostic_de_Performance_Energetique_Guadloupe_Crt, Diagnostic_de_Performance_Energetique_Guadloupe_Init _
  , Pret_a_taux_zero_Lng, Pret_a_taux_zero_Crt, Pret_a_taux_zero_Init _
  , Etat_des_Risques_Naturels_Miniers_et_Technologiques_Lng, Etat_des_Risques_Naturels_Miniers_et_Technologiques_Crt, Etat_des_Risques_Naturels_Miniers_et_Technologiques_Init _
  , CertifHabilitabilite_Lng, CertifHabilitabilite_Crt, CertifHabilitabilite_Init _
  , Etat_des_lieux_Lng, Etat_des_lieux_Crt, Etat_des_lieux_Init, Diag_plomb_dans_l_eau_Lng, Diag_plomb_dans_l_eau_Crt, Diag_plomb_dans_l_eau_Init _
  , Ascenseur_Lng, Ascenseur_Crt, Ascenseur_Init, Radon_Lng, Radon_Crt, Radon_Init, Incendie_Lng, Incendie_Crt, Incendie_Init, Diag_Handicape_Lng, Diag_Handicape_Crt, Diag_Handicape_Init _
  , Diag_Performance_Numerique_Lng, Diag_Performance_Numerique_Crt, Diag_Performance_Numerique_Init _
  , Infiltrometrie_Lng, Infiltrometrie_Crt, Infiltrometrie_Init, Gestion_Dechets_Lng, Gestion_Dechets_Crt, Gestion_Dechets_Init _
  , Tantiemes_de_copro_Lng, Tantiemes_de_copro_Crt, Tantiemes_de_copro_Init, Ctrl_Climatisation_Lng, Ctrl_Climatisation_Crt, Ctrl_Climatisation_Init _
  , Ctrl_Period_Gaz_Lng, Ctrl_Period_Gaz_Crt, Ctrl_Period_Gaz_Init, Risques_Professionnels_Lng, Risques_Professionnels_Crt, Risques_Professionnels_Init _
  , Ctrl_Period_Elec_Lng, Ctrl_Period_Elec_Crt, Ctrl_Period_Elec_Init, Bateval_Lng, Bateval_Crt, Bateval_Init, Ctrl_Period_Levage_Lng, Ctrl_Period_Levage_Crt, Ctrl_Period_Levage_Init _
  , Hotel_Lng, Hotel_Crt, Hotel_Init, Handicape_Lng, Handicape_Crt, Handicape_Init, Logement_Decent_Lng, Logement_Decent_Crt, Logement_Decent_Init _
  , Residence_de_tourisme_Lng, Residence_de_tourisme_Crt, Residence_de_tourisme_Init, Camping_Lng, Camping_Crt, Camping_Init _
  , Residence_de_loisir_Lng, Residence_de_loisir_Crt, Residence_de_loisir_Init, Village_de_vacances_Lng, Village_de_vacances_Crt, Village_de_vacances_Init _
  , Residence_meublee_Lng, Residence_meublee_Crt, Residence_meublee_Init, Village_en_residence_de_tourisme_Lng, Village_en_residence_de_tourisme_Crt, Village_en_residence_de_tourisme_Init _
  , RT2012_av_Travaux_Lng, RT2012_av_Travaux_Crt, RT2012_av_Travaux_Init, RT2012_ap_Travaux_Lng, RT2012_ap_Travaux_Crt, RT2012_ap_Travaux_Init _
  , MdlInterne_Lng, MdlInterne_Crt, MdlInterne_Init _
  , HomeInspection_Lng, HomeInspection_Crt, HomeInspection_Init _
  , HomeInspection_4PT_Lng, HomeInspection_4PT_Crt, HomeInspection_4PT_Init _
  , HomeInspection_Wind_Lng, HomeInspection_Wind_Crt, HomeInspection_Wind_Init _
  , HomeInspection_Mold_Lng, HomeInspection_Mold_Crt, HomeInspection_Mold_Init As String
 End Class
End Namespace
