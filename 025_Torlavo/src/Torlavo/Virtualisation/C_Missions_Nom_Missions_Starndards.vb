' Holds a fixed table of shared String values in groups of three fields, suffixed _Lng, _Crt and
' _Init, each filled by calling RuntimeSupport.RuntimeBootstrap.Langage with an integer argument.
' No code here reads, combines or changes the values. Other code in the assembly picks a value by
' field name. All 180 initializers run once, in declaration order, as part of the class's type
' initialization, before any field is first read. Because the fields are Friend Shared and not
' ReadOnly, any code in the assembly can overwrite a value, and every later reader then sees the
' new value.
Namespace Torlavo.Virtualisation
''' <summary>
''' The class has no instance members, so an instance would add nothing: every access goes to the
''' same shared fields. If any one Langage call throws during type initialization, the whole type
''' fails to initialize. Every later access to any field, not only the failing one, then throws
''' TypeInitializationException for the rest of the application domain. For example, reading only
''' Gaz_Init still runs all 60 groups of calls first, so a failure in the last group blocks it too.
''' </summary>
Friend Class C_Missions_Nom_Missions_Starndards
    ''' <summary>
    ''' Each group follows the same shape: a prefix shared by three fields, each with its own
    ''' argument to Langage. A new group should keep this shape because callers select values by
    ''' exact field name. The argument is passed through unchanged, and the field keeps whatever
    ''' string Langage returns for it at initialization time.
    ''' </summary>
    Friend Shared Amiante_DTA_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(465934)
    Friend Shared Amiante_DTA_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(465988)
    ''' <summary>
    ''' The argument 199948 is also used by the _Init fields of the Vente, Travaux, Demol, DAPP and
    ''' CtrlP groups. Changing the number on one line affects only that field, not the others that
    ''' share it.
    ''' </summary>
    Friend Shared Amiante_DTA_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(199948)
    Friend Shared Amiante_Vente_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(466018)
    Friend Shared Amiante_Vente_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(466076)
    Friend Shared Amiante_Vente_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(199948)
    Friend Shared Amiante_Travaux_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(466110)
    Friend Shared Amiante_Travaux_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(466166)
    Friend Shared Amiante_Travaux_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(199948)
    Friend Shared Amiante_Demol_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(466176)
    Friend Shared Amiante_Demol_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(466238)
    Friend Shared Amiante_Demol_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(199948)
    Friend Shared Amiante_DAPP_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(466272)
    Friend Shared Amiante_DAPP_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(466344)
    Friend Shared Amiante_DAPP_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(199948)
    Friend Shared Amiante_HAP_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(466376)
    Friend Shared Amiante_HAP_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(466402)
    ''' <summary>
    ''' Unlike its neighbours, this _Init field takes its own argument rather than the shared
    ''' 199948.
    ''' </summary>
    Friend Shared Amiante_HAP_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(466432)
    Friend Shared Amiante_CtrlP_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(466442)
    Friend Shared Amiante_CtrlP_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(466500)
    Friend Shared Amiante_CtrlP_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(199948)
    Friend Shared Amiante_Strategie_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(466534)
    Friend Shared Amiante_Strategie_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(466588)
    ''' <summary>
    ''' The Strategie group likewise gives its _Init field a separate argument, unlike most Amiante
    ''' groups above.
    ''' </summary>
    Friend Shared Amiante_Strategie_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(466630)
    Friend Shared Amiante_M_Emp_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(466638)
    Friend Shared Amiante_M_Emp_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(466704)
    ''' <summary>
    ''' This _Init argument lies outside the rising run used by the surrounding _Lng and _Crt
    ''' fields. It is passed to Langage like any other.
    ''' </summary>
    Friend Shared Amiante_M_Emp_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(237002)
    Friend Shared Diag_termites_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(466738)
    Friend Shared Diag_termites_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(466818)
    Friend Shared Diag_termites_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(466848)
    Friend Shared Diag_parasites_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(466858)
    Friend Shared Diag_parasites_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(466894)
    Friend Shared Diag_parasites_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(466926)
    ''' <summary>
    ''' Here _Lng and _Crt are built from the same argument, 466936. They are still two separate
    ''' fields, so assigning one later leaves the other unchanged.
    ''' </summary>
    Friend Shared Metrage_Carrez_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(466936)
    Friend Shared Metrage_Carrez_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(466936)
    ''' <summary>
    ''' Argument 3598 is shared with Mesurage_Boutin_Init below.
    ''' </summary>
    Friend Shared Metrage_Carrez_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(3598)
    Friend Shared Mesurage_Boutin_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(466980)
    Friend Shared Mesurage_Boutin_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(467038)
    Friend Shared Mesurage_Boutin_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(3598)
    Friend Shared Exposition_au_plomb_CREP_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(467082)
    ''' <summary>
    ''' This _Crt value comes from a much smaller argument than its _Lng neighbour. The
    ''' Assainissement, Gaz, Ascenseur and Radon groups do the same.
    ''' </summary>
    Friend Shared Exposition_au_plomb_CREP_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(18292)
    ''' <summary>
    ''' Argument 467138 is reused below by DRIPP_Init and Constat_apres_travaux_CREP_Init.
    ''' </summary>
    Friend Shared Exposition_au_plomb_CREP_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(467138)
    Friend Shared Assainissement_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(467146)
    Friend Shared Assainissement_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(18244)
    Friend Shared Assainissement_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(467190)
    Friend Shared Piscine_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(467200)
    ''' <summary>
    ''' The Piscine, Electricite and CertifHabilitabilite _Crt fields, and both Etat_des_lieux
    ''' fields, draw on a separate range of arguments from 358314 upward.
    ''' </summary>
    Friend Shared Piscine_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(358314)
    Friend Shared Piscine_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(467230)
    Friend Shared Gaz_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(467240)
    ''' <summary>
    ''' Gaz_Crt and Gaz_Init both use argument 18330, so both start from the same lookup.
    ''' </summary>
    Friend Shared Gaz_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(18330)
    Friend Shared Gaz_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(18330)
    Friend Shared Electricite_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(467290)
    Friend Shared Electricite_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(358332)
    Friend Shared Electricite_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(467356)
    Friend Shared D_Technique_SRU_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(467366)
    Friend Shared D_Technique_SRU_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(467400)
    Friend Shared D_Technique_SRU_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(18484)
    Friend Shared Diagnostic_de_Performance_Energetique_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(467438)
    ''' <summary>
    ''' _Crt and _Init both use argument 17816 here.
    ''' </summary>
    Friend Shared Diagnostic_de_Performance_Energetique_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(17816)
    Friend Shared Diagnostic_de_Performance_Energetique_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(17816)
    ''' <summary>
    ''' _Lng and _Crt share argument 467516 here, as they do for several later groups such as
    ''' Infiltrometrie, Ctrl_Climatisation, Bateval, Camping and HomeInspection_Mold.
    ''' </summary>
    Friend Shared Pret_a_taux_zero_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(467516)
    Friend Shared Pret_a_taux_zero_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(467516)
    Friend Shared Pret_a_taux_zero_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(467552)
    Friend Shared Etat_des_Risques_Naturels_Miniers_et_Technologiques_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(467562)
    Friend Shared Etat_des_Risques_Naturels_Miniers_et_Technologiques_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(467626)
    Friend Shared Etat_des_Risques_Naturels_Miniers_et_Technologiques_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(467652)
    Friend Shared CertifHabilitabilite_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(467662)
    Friend Shared CertifHabilitabilite_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(358358)
    Friend Shared CertifHabilitabilite_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(467718)
    ''' <summary>
    ''' All three Etat_des_lieux fields draw on small arguments: _Lng and _Crt share 358396, and
    ''' _Init uses 17900.
    ''' </summary>
    Friend Shared Etat_des_lieux_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(358396)
    Friend Shared Etat_des_lieux_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(358396)
    Friend Shared Etat_des_lieux_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(17900)
    ''' <summary>
    ''' Both _Lng and _Crt take argument 467728, while _Init has its own.
    ''' </summary>
    Friend Shared Diag_plomb_dans_l_eau_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(467728)
    Friend Shared Diag_plomb_dans_l_eau_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(467728)
    Friend Shared Diag_plomb_dans_l_eau_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(467776)
    Friend Shared Ascenseur_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(467786)
    Friend Shared Ascenseur_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(18222)
    Friend Shared Ascenseur_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(467820)
    Friend Shared Radon_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(467830)
    Friend Shared Radon_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(18416)
    Friend Shared Radon_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(467856)
    Friend Shared Incendie_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(467866)
    Friend Shared Incendie_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(467898)
    Friend Shared Incendie_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(467940)
    Friend Shared Diag_Handicape_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(467950)
    Friend Shared Diag_Handicape_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(468014)
    Friend Shared Diag_Handicape_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(468058)
    Friend Shared DRIPP_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(468068)
    Friend Shared DRIPP_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(468126)
    ''' <summary>
    ''' DRIPP_Init reuses 467138, the same argument as Exposition_au_plomb_CREP_Init above.
    ''' </summary>
    Friend Shared DRIPP_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(467138)
    Friend Shared Constat_apres_travaux_CREP_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(468140)
    Friend Shared Constat_apres_travaux_CREP_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(468202)
    Friend Shared Constat_apres_travaux_CREP_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(467138)
    ''' <summary>
    ''' The CREPTVX group has its own three arguments and does not share them with the
    ''' Exposition_au_plomb_CREP group.
    ''' </summary>
    Friend Shared Exposition_au_plomb_CREPTVX_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(468226)
    Friend Shared Exposition_au_plomb_CREPTVX_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(468268)
    Friend Shared Exposition_au_plomb_CREPTVX_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(468280)
    Friend Shared Diag_Performance_Numerique_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(468292)
    Friend Shared Diag_Performance_Numerique_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(468350)
    Friend Shared Diag_Performance_Numerique_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(468396)
    Friend Shared Infiltrometrie_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(468406)
    Friend Shared Infiltrometrie_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(468406)
    Friend Shared Infiltrometrie_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(468438)
    Friend Shared Amiante_ApTvx_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(468448)
    Friend Shared Amiante_ApTvx_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(468498)
    Friend Shared Amiante_ApTvx_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(468532)
    Friend Shared Gestion_Dechets_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(468542)
    Friend Shared Gestion_Dechets_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(468596)
    Friend Shared Gestion_Dechets_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(468644)
    Friend Shared Tantiemes_de_copro_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(468654)
    Friend Shared Tantiemes_de_copro_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(468706)
    Friend Shared Tantiemes_de_copro_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(468752)
    Friend Shared Ctrl_Climatisation_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(468762)
    Friend Shared Ctrl_Climatisation_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(468762)
    ''' <summary>
    ''' _Init here uses the small argument 18118 instead of a number from the rising run.
    ''' </summary>
    Friend Shared Ctrl_Climatisation_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(18118)
    Friend Shared Ctrl_Period_Gaz_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(468810)
    Friend Shared Ctrl_Period_Gaz_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(468860)
    Friend Shared Ctrl_Period_Gaz_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(468904)
    Friend Shared Risques_Professionnels_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(468914)
    Friend Shared Risques_Professionnels_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(468998)
    Friend Shared Risques_Professionnels_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(469046)
    Friend Shared Ctrl_Period_Elec_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(469054)
    Friend Shared Ctrl_Period_Elec_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(469118)
    Friend Shared Ctrl_Period_Elec_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(469166)
    ''' <summary>
    ''' Bateval _Lng and _Crt are built from the same argument, 469176.
    ''' </summary>
    Friend Shared Bateval_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(469176)
    Friend Shared Bateval_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(469176)
    Friend Shared Bateval_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(469214)
    Friend Shared Ctrl_Period_Levage_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(469228)
    Friend Shared Ctrl_Period_Levage_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(469284)
    Friend Shared Ctrl_Period_Levage_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(469328)
    Friend Shared Handicape_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(469338)
    Friend Shared Handicape_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(469372)
    Friend Shared Handicape_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(469418)
    Friend Shared Logement_Decent_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(469430)
    Friend Shared Logement_Decent_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(469476)
    Friend Shared Logement_Decent_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(469510)
    Friend Shared Hotel_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(469518)
    Friend Shared Hotel_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(469560)
    Friend Shared Hotel_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(469610)
    Friend Shared Residence_de_tourisme_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(469618)
    Friend Shared Residence_de_tourisme_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(469670)
    Friend Shared Residence_de_tourisme_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(469722)
    Friend Shared Camping_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(469732)
    Friend Shared Camping_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(469732)
    Friend Shared Camping_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(469762)
    Friend Shared Residence_de_loisir_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(469770)
    Friend Shared Residence_de_loisir_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(469818)
    Friend Shared Residence_de_loisir_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(469872)
    Friend Shared Village_de_vacances_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(469882)
    Friend Shared Village_de_vacances_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(469938)
    Friend Shared Village_de_vacances_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(469992)
    Friend Shared Residence_meublee_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(470002)
    Friend Shared Residence_meublee_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(470052)
    Friend Shared Residence_meublee_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(470102)
    Friend Shared Village_en_residence_de_tourisme_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(470110)
    Friend Shared Village_en_residence_de_tourisme_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(470190)
    Friend Shared Village_en_residence_de_tourisme_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(470270)
    ''' <summary>
    ''' The two RT2012 groups keep separate _Lng and _Crt arguments but share 470382 for _Init (also
    ''' used at the RT2012_ap_Travaux_Init line).
    ''' </summary>
    Friend Shared RT2012_av_Travaux_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(470282)
    Friend Shared RT2012_av_Travaux_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(470350)
    Friend Shared RT2012_av_Travaux_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(470382)
    Friend Shared RT2012_ap_Travaux_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(470390)
    Friend Shared RT2012_ap_Travaux_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(470458)
    Friend Shared RT2012_ap_Travaux_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(470382)
    ''' <summary>
    ''' MdlInterne follows the same three-field pattern, with three distinct arguments.
    ''' </summary>
    Friend Shared MdlInterne_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(470490)
    Friend Shared MdlInterne_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(470556)
    Friend Shared MdlInterne_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(470588)
    Friend Shared HomeInspection_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(470596)
    Friend Shared HomeInspection_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(470660)
    Friend Shared HomeInspection_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(470700)

    ''' <summary>
    ''' The blank lines around the last groups change nothing: these fields are still initialized in
    ''' plain top-to-bottom order with the rest.
    ''' </summary>
    Friend Shared HomeInspection_4PT_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(470714)
    Friend Shared HomeInspection_4PT_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(470804)
    Friend Shared HomeInspection_4PT_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(470836)

    Friend Shared HomeInspection_Wind_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(470846)
    Friend Shared HomeInspection_Wind_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(470898)
    Friend Shared HomeInspection_Wind_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(470940)

    Friend Shared HomeInspection_Mold_Lng As String = RuntimeSupport.RuntimeBootstrap.Langage(470954)
    Friend Shared HomeInspection_Mold_Crt As String = RuntimeSupport.RuntimeBootstrap.Langage(470954)
    ''' <summary>
    ''' This is the last initializer to run. Because initializers run top-down, a later initializer
    ''' could read an earlier field, but none here reads another, so reordering the lines only
    ''' changes the order of the Langage calls.
    ''' </summary>
    Friend Shared HomeInspection_Mold_Init As String = RuntimeSupport.RuntimeBootstrap.Langage(470988)
End Class
End Namespace
