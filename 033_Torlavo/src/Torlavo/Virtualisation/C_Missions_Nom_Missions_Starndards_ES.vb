' Holds a fixed catalogue of inspection and diagnostic mission types as shared string fields,
' grouped in threes. Each group gives a full descriptive title (the _Lng field), a shorter label
' (usually the _Crt field) and a brief code (the _Init field). There are no methods and no
' instances: other code reads the fields directly through the class name. The values are set once
' when the class is first used. Labels and codes repeat across groups, so they can be shown to
' users but cannot tell missions apart.
Namespace Torlavo.Virtualisation
Friend Class C_Missions_Nom_Missions_Starndards_ES


    ''' <summary>
    ''' The DTA group and the Vente group below hold identical values in all three fields. Text
    ''' comparison therefore cannot tell which of the two a stored label came from, and the short
    ''' label "DAPP" also starts the separate DAPP location label further down.
    ''' </summary>
    Friend Shared Amiante_DTA_Lng As String = "Diagnostic amiante avant-vente"
    Friend Shared Amiante_DTA_Crt As String = "DAPP"
    ''' <summary>
    ''' "DIAG" is the most widely shared _Init code in the catalogue, used by about twenty groups.
    ''' Code that groups or filters on this value gathers all of those missions together, so it
    ''' cannot be treated as a key for a single mission.
    ''' </summary>
    Friend Shared Amiante_DTA_Init As String = "DIAG"

    Friend Shared Amiante_Vente_Lng As String = "Diagnostic amiante avant-vente"
    Friend Shared Amiante_Vente_Crt As String = "DAPP"
    Friend Shared Amiante_Vente_Init As String = "DIAG"

    Friend Shared Amiante_Travaux_Lng As String = "Diagnostic amiante avant-travaux"
    Friend Shared Amiante_Travaux_Crt As String = "Dt Amiante AT"
    Friend Shared Amiante_Travaux_Init As String = "DIAG"

    Friend Shared Amiante_Demol_Lng As String = "Diagnostic amiante avant-démolition"
    Friend Shared Amiante_Demol_Crt As String = "Dt Amiante DM"
    Friend Shared Amiante_Demol_Init As String = "DIAG"

    Friend Shared Amiante_ApTvx_Lng As String = "Diagnostic amiante après-travaux"
    Friend Shared Amiante_ApTvx_Crt As String = "Apres Travaux"
    Friend Shared Amiante_ApTvx_Init As String = "DIAG"

    ''' <summary>
    ''' The HAP group repeats its full title as its short label, so a short-label display shows the
    ''' whole sentence. Its code "CRATHAP" belongs to no other group.
    ''' </summary>
    Friend Shared Amiante_HAP_Lng As String = "Diagnostic amiante avant-travaux HAP"
    Friend Shared Amiante_HAP_Crt As String = "Diagnostic amiante avant-travaux HAP"
    Friend Shared Amiante_HAP_Init As String = "CRATHAP"

    Friend Shared Amiante_CtrlP_Lng As String = "Contrôle périodique amiante"
    Friend Shared Amiante_CtrlP_Crt As String = "C Period ami"
    Friend Shared Amiante_CtrlP_Init As String = "DIAG"

    ''' <summary>
    ''' The full title here is the longest in the asbestos groups. Layouts that show _Lng values
    ''' need room for a long sentence, and the short label gives a compact form of it.
    ''' </summary>
    Friend Shared Amiante_M_Emp_Lng As String = "Mission de repérage des matériaux et produits contenant de l'amiante susceptibles de provoquer une émission de fibres d'amiante (MEA)"
    Friend Shared Amiante_M_Emp_Crt As String = "Repérage de l'amiante MEA"
    Friend Shared Amiante_M_Emp_Init As String = "DIAG"

    Friend Shared Amiante_DAPP_Lng As String = "Diagnostic amiante parties privatives destiné à une location"
    Friend Shared Amiante_DAPP_Crt As String = "DAPP Location"
    Friend Shared Amiante_DAPP_Init As String = "DIAG"

    ''' <summary>
    ''' Strategy, Carrez, Boutin and several later groups reuse the full title as the short label,
    ''' so showing either field gives the same text.
    ''' </summary>
    Friend Shared Amiante_Strategie_Lng As String = "Stratégie d'échantillonnage et analyse statistique"
    Friend Shared Amiante_Strategie_Crt As String = "Stratégie d'échantillonnage et analyse statistique"
    Friend Shared Amiante_Strategie_Init As String = "Strat"

    Friend Shared Diag_termites_Lng As String = "Diagnostic Termites - Etat relatif aux termites"
    Friend Shared Diag_termites_Crt As String = "Termites"
    ''' <summary>
    ''' Termites and the wood-parasite group both carry the code "TM". Their short labels differ,
    ''' "Termites" against "PARASITES", and only those tell them apart.
    ''' </summary>
    Friend Shared Diag_termites_Init As String = "TM"

    Friend Shared Diag_parasites_Lng As String = "Diagnostic parasites de bois autre que Termites - Etat relatif à la présence de parasites de bois autre que les termites"
    Friend Shared Diag_parasites_Crt As String = "PARASITES"
    Friend Shared Diag_parasites_Init As String = "TM"

    Friend Shared Metrage_Carrez_Lng As String = "Métrage Carrez"
    Friend Shared Metrage_Carrez_Crt As String = "Métrage Carrez"
    Friend Shared Metrage_Carrez_Init As String = "Carrez"

    Friend Shared Mesurage_Boutin_Lng As String = "Mesurage Boutin"
    Friend Shared Mesurage_Boutin_Crt As String = "Mesurage Boutin"
    Friend Shared Mesurage_Boutin_Init As String = "Boutin"

    Friend Shared DRIPP_Lng As String = "DRIPP : Dossier de Repérage et d'Intervention sur les Peintures Plombées"
    Friend Shared DRIPP_Crt As String = "DRIPP"
    ''' <summary>
    ''' DRIPP uses the code "CREP", while the group whose short label is "CREP" uses "CRMAT". A
    ''' search by code "CREP" finds DRIPP, and a search by label "CREP" finds the lead exposure
    ''' group.
    ''' </summary>
    Friend Shared DRIPP_Init As String = "CREP"

    Friend Shared Constat_apres_travaux_CREP_Lng As String = "Constat de risques d'exposition au plomb - protocole opératoire"
    Friend Shared Constat_apres_travaux_CREP_Crt As String = "CRMAT Protocole"
    ''' <summary>
    ''' The lead protocol group and the plain lead exposure group further down share the code
    ''' "CRMAT". The after-works lead group uses its own code "CRATP".
    ''' </summary>
    Friend Shared Constat_apres_travaux_CREP_Init As String = "CRMAT"

    Friend Shared Exposition_au_plomb_CREPTVX_Lng As String = "Exposition au plomb - concluant apres travaux"
    Friend Shared Exposition_au_plomb_CREPTVX_Crt As String = "CREP TX COMPLETE"
    Friend Shared Exposition_au_plomb_CREPTVX_Init As String = "CRATP"

    Friend Shared Exposition_au_plomb_CREP_Lng As String = "Exposition au plomb"
    Friend Shared Exposition_au_plomb_CREP_Crt As String = "CREP"
    Friend Shared Exposition_au_plomb_CREP_Init As String = "CRMAT"

    Friend Shared Assainissement_Lng As String = "Accessibilité et fonctionnement des équipements d'assainissement d'eaux usées domestiques"
    Friend Shared Assainissement_Crt As String = "Assainissement"
    Friend Shared Assainissement_Init As String = "ASST"

    Friend Shared Piscine_Lng As String = "Piscine"
    Friend Shared Piscine_Crt As String = "Piscine"
    ''' <summary>
    ''' Swimming pool and indoor electricity share the code "AD". The periodic electricity check
    ''' further down uses "ELEC" instead, so these electrical missions do not share a code.
    ''' </summary>
    Friend Shared Piscine_Init As String = "AD"

    Friend Shared Gaz_Lng As String = "Installation intérieure de gaz"
    ''' <summary>
    ''' The gas group's short label is stored under GasCheckCaption instead of a Gaz_Crt field. Code
    ''' that builds field names from the _Lng/_Crt/_Init pattern will not find this value.
    ''' </summary>
    Friend Shared GasCheckCaption As String = "DIAG GAZ"
    ''' <summary>
    ''' The gas code "GAz" has mixed case and is also used by the periodic gas check. Comparisons
    ''' that ignore case see it as "GAZ", and exact comparisons do not.
    ''' </summary>
    Friend Shared Gaz_Init As String = "GAz"

    Friend Shared Electricite_Lng As String = "Installation intérieure d'électricité"
    Friend Shared Electricite_Crt As String = "DIAG ELEC"
    Friend Shared Electricite_Init As String = "AD"

    Friend Shared D_Technique_SRU_Lng As String = "Diagnostic technique SRU"
    Friend Shared D_Technique_SRU_Crt As String = "Diag technique SRU"
    Friend Shared D_Technique_SRU_Init As String = "DIAG"

    Friend Shared Diagnostic_de_Performance_Energetique_Lng As String = "Diagnostic de performance Energétique"
    Friend Shared Diagnostic_de_Performance_Energetique_Crt As String = "DPE"
    Friend Shared Diagnostic_de_Performance_Energetique_Init As String = "DIAG"

    Friend Shared Diagnostic_de_Performance_Energetique_Guadloupe_Lng As String = "Diagnostic de Performance Energétique (Guadeloupe)"
    Friend Shared Diagnostic_de_Performance_Energetique_Guadloupe_Crt As String = "Diagnostic de Performance Energétique (Guadeloupe)"
    Friend Shared Diagnostic_de_Performance_Energetique_Guadloupe_Init As String = "DPEG"

    Friend Shared Pret_a_taux_zero_Lng As String = "Diagnostic technique imposé au titre du prêt à taux zéro +"
    Friend Shared Pret_a_taux_zero_Crt As String = "Diag technique prêt à taux zéro +"
    Friend Shared Pret_a_taux_zero_Init As String = "DIAG"

    ''' <summary>
    ''' The text in all three fields is the ERP statement about risks and pollution, and the full
    ''' title ends with "(ERP)". The short label and the code are both "ERP".
    ''' </summary>
    Friend Shared Etat_des_Risques_Naturels_Miniers_et_Technologiques_Lng As String = "Etat des risques et pollutions (ERP)"
    Friend Shared Etat_des_Risques_Naturels_Miniers_et_Technologiques_Crt As String = "ERP"
    Friend Shared Etat_des_Risques_Naturels_Miniers_et_Technologiques_Init As String = "ERP"

    Friend Shared CertifHabilitabilite_Lng As String = "Certificat d'habilitabilité"
    Friend Shared CertifHabilitabilite_Crt As String = "Certificat d'habilitabilité"
    Friend Shared CertifHabilitabilite_Init As String = "SAN"

    Friend Shared Etat_des_lieux_Lng As String = "Etat des lieux"
    Friend Shared Etat_des_lieux_Crt As String = "Etat Lieux"
    Friend Shared Etat_des_lieux_Init As String = "ElMex"

    Friend Shared Diag_plomb_dans_l_eau_Lng As String = "Analyse de l'eau"
    Friend Shared Diag_plomb_dans_l_eau_Crt As String = "Analyse de l'eau"
    Friend Shared Diag_plomb_dans_l_eau_Init As String = "Eau"

    Friend Shared Ascenseur_Lng As String = "Ascenseur"
    Friend Shared Ascenseur_Crt As String = "ASC"
    Friend Shared Ascenseur_Init As String = "ASCC"

    Friend Shared Radon_Lng As String = "Radon"
    Friend Shared Radon_Crt As String = "Radon"
    Friend Shared Radon_Init As String = "SOL"

    Friend Shared Incendie_Lng As String = "Incendie"
    Friend Shared Incendie_Crt As String = "Diag. Incendie"
    ''' <summary>
    ''' The fire group's code "AG9" appears nowhere else in the catalogue, so it identifies this
    ''' mission alone.
    ''' </summary>
    Friend Shared Incendie_Init As String = "AG9"

    ''' <summary>
    ''' This group and the later Handicape group share the code "HandiAcces". Their short labels
    ''' differ only by a full stop after "Diag", so equality tests must match them character for
    ''' character to keep them apart.
    ''' </summary>
    Friend Shared Diag_Handicape_Lng As String = "Accès aux personnes handicapées ou à mobilité réduite"
    Friend Shared Diag_Handicape_Crt As String = "Diag. Handicape"
    Friend Shared Diag_Handicape_Init As String = "HandiAcces"

    Friend Shared Diag_Performance_Numerique_Lng As String = "Diagnostic de Performance Numérique"
    Friend Shared Diag_Performance_Numerique_Crt As String = "DPN"
    Friend Shared Diag_Performance_Numerique_Init As String = "DPN"

    Friend Shared Infiltrometrie_Lng As String = "Infiltrométrie (RT2012)"
    Friend Shared Infiltrometrie_Crt As String = "Infiltrométrie"
    Friend Shared Infiltrometrie_Init As String = "DIAG"

    Friend Shared Gestion_Dechets_Lng As String = "Gestion des déchets"
    Friend Shared Gestion_Dechets_Crt As String = "Gestion des déchets"
    ''' <summary>
    ''' Waste management shares the code "ASST" with the sanitation group. A filter on that code
    ''' returns both missions.
    ''' </summary>
    Friend Shared Gestion_Dechets_Init As String = "ASST"

    Friend Shared Tantiemes_de_copro_Lng As String = "Tantièmes de copropriété"
    Friend Shared Tantiemes_de_copro_Crt As String = "Tantièmes de copro"
    Friend Shared Tantiemes_de_copro_Init As String = "TANT"

    Friend Shared Ctrl_Climatisation_Lng As String = "Contrôle installation de climatisation"
    Friend Shared Ctrl_Climatisation_Crt As String = "Climatisation"
    Friend Shared Ctrl_Climatisation_Init As String = "Clim"

    Friend Shared Ctrl_Period_Gaz_Lng As String = "Contrôle périodique gaz"
    Friend Shared Ctrl_Period_Gaz_Crt As String = "Controle gaz"
    Friend Shared Ctrl_Period_Gaz_Init As String = "GAz"

    Friend Shared Risques_Professionnels_Lng As String = "Diagnostic risques pros"
    Friend Shared Risques_Professionnels_Crt As String = "Risques Pros"
    Friend Shared Risques_Professionnels_Init As String = "DIAG"

    Friend Shared Ctrl_Period_Elec_Lng As String = "Contrôle périodique électricité"
    Friend Shared Ctrl_Period_Elec_Crt As String = "Elec periode"
    ''' <summary>
    ''' Unlike most codes, "ELEC" is upper case. The one-off indoor electricity group above uses
    ''' "AD".
    ''' </summary>
    Friend Shared Ctrl_Period_Elec_Init As String = "ELEC"

    Friend Shared Bateval_Lng As String = "Diagnostic Bateval"
    Friend Shared Bateval_Crt As String = "Bateval"
    Friend Shared Bateval_Init As String = "Bateval"

    Friend Shared Ctrl_Period_Levage_Lng As String = "Contrôle périodique appareil de levage"
    Friend Shared Ctrl_Period_Levage_Crt As String = "App Levage"
    Friend Shared Ctrl_Period_Levage_Init As String = "Levage"

    Friend Shared Hotel_Lng As String = "Hôtel"
    ''' <summary>
    ''' The hotel group uses "CHR" as both short label and code. The tourism groups after it each
    ''' have their own distinct short codes.
    ''' </summary>
    Friend Shared Hotel_Crt As String = "CHR"
    Friend Shared Hotel_Init As String = "CHR"

    Friend Shared Handicape_Lng As String = "Accessibilité aux personnes handicapées ou à mobilité réduite"
    Friend Shared Handicape_Crt As String = "Diag Handicape"
    Friend Shared Handicape_Init As String = "HandiAcces"

    Friend Shared Logement_Decent_Lng As String = "Diagnostic de décence individuel"
    Friend Shared Logement_Decent_Crt As String = "Logement Décent"
    Friend Shared Logement_Decent_Init As String = "LDEC"

    Friend Shared Residence_de_tourisme_Lng As String = "Hébergement touristique"
    Friend Shared Residence_de_tourisme_Crt As String = "Resid. Tourisme"
    Friend Shared Residence_de_tourisme_Init As String = "ResT"

    Friend Shared Camping_Lng As String = "Camping / Terrain de Camping"
    Friend Shared Camping_Crt As String = "CAMPING"
    Friend Shared Camping_Init As String = "CAMP"

    Friend Shared Residence_de_loisir_Lng As String = "Résidence de loisir"
    Friend Shared Residence_de_loisir_Crt As String = "Resid. Loisir"
    Friend Shared Residence_de_loisir_Init As String = "ResL"

    Friend Shared Village_de_vacances_Lng As String = "Village de vacances"
    Friend Shared Village_de_vacances_Crt As String = "Village Vac"
    Friend Shared Village_de_vacances_Init As String = "VillV"

    Friend Shared Residence_meublee_Lng As String = "Résidence meublée"
    Friend Shared Residence_meublee_Crt As String = "Resid. Meubl"
    Friend Shared Residence_meublee_Init As String = "ResM"

    Friend Shared Village_en_residence_de_tourisme_Lng As String = "Village en résidence de tourisme"
    Friend Shared Village_en_residence_de_tourisme_Crt As String = "Village en Resid. Tourisme"
    Friend Shared Village_en_residence_de_tourisme_Init As String = "VilR"

    ''' <summary>
    ''' The before-works and after-works RT2012 groups share the same short label and code. Only the
    ''' full titles, which differ in their last word, tell them apart.
    ''' </summary>
    Friend Shared RT2012_av_Travaux_Lng As String = "Diagnostic RT2012 Avant Travaux"
    Friend Shared RT2012_av_Travaux_Crt As String = "DIAG RT2012"
    Friend Shared RT2012_av_Travaux_Init As String = "DIAG"

    Friend Shared RT2012_ap_Travaux_Lng As String = "Diagnostic RT2012 Après Travaux"
    Friend Shared RT2012_ap_Travaux_Crt As String = "DIAG RT2012"
    Friend Shared RT2012_ap_Travaux_Init As String = "DIAG"

    ''' <summary>
    ''' Every field of this group holds text equal, or close, to the field name itself instead of a
    ''' descriptive title.
    ''' </summary>
    Friend Shared MdlInterne_Lng As String = "MdlInterne"
    Friend Shared MdlInterne_Crt As String = "MdlInterne"
    Friend Shared MdlInterne_Init As String = "MdlInt"

    ''' <summary>
    ''' The home-inspection groups have English titles, unlike the French text elsewhere. The
    ''' general and 4-points groups share the code "HoIns", while windstorm and mold each have their
    ''' own code.
    ''' </summary>
    Friend Shared HomeInspection_Lng As String = "Home inspection"
    Friend Shared HomeInspection_Crt As String = "Home I"
    Friend Shared HomeInspection_Init As String = "HoIns"

    Friend Shared HomeInspection_4PT_Lng As String = "Home inspection 4-points"
    Friend Shared HomeInspection_4PT_Crt As String = "4-points"
    Friend Shared HomeInspection_4PT_Init As String = "HoIns"

    Friend Shared HomeInspection_Wind_Lng As String = "Windstorm inspection"
    Friend Shared HomeInspection_Wind_Crt As String = "Windstorm inspection"
    Friend Shared HomeInspection_Wind_Init As String = "WiStm"

    ''' <summary>
    ''' The mold group uses the same text for full title and short label. Its code "Mold" is the
    ''' last entry in the catalogue.
    ''' </summary>
    Friend Shared HomeInspection_Mold_Lng As String = "Mold assessment"
    Friend Shared HomeInspection_Mold_Crt As String = "Mold assessment"
    Friend Shared HomeInspection_Mold_Init As String = "Mold"

End Class
End Namespace
