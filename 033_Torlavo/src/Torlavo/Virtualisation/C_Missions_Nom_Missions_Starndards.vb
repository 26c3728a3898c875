Namespace Torlavo.Virtualisation
''' <summary>
''' Holds the long name, short name and initials of each standard mission type as shared String
''' fields. The shared initialiser fills them all once per application domain, before this class is
''' first used. Nothing in this class reloads them, so they keep the values read at that moment
''' until the process restarts.
''' </summary>
Friend Class C_Missions_Nom_Missions_Starndards

    'On pre-charge les noms des mission au démarrage
    Shared NomMission = New C_Nom_Mission
    ''' <summary>
    ''' Shared field initialisers run in the order they are written. The NomMission declaration
    ''' above must therefore stay before the first field that calls it; placed below, these calls
    ''' would find it still Nothing.
    ''' </summary>
    Friend Shared Amiante_DTA_Lng As String = NomMission.NomMssion(392, 1)
    ''' <summary>
    ''' Within each block the code stays fixed and the second argument steps 1, 2, 3 for the _Lng,
    ''' _Crt and _Init fields in turn. A new mission type therefore needs three lines that share one
    ''' code and use those three selectors.
    ''' </summary>
    Friend Shared Amiante_DTA_Crt As String = NomMission.NomMssion(392, 2)
    ''' <summary>
    ''' NomMission is declared without an As clause, so at field level its type is Object. Every
    ''' NomMssion call here is late-bound and needs Option Strict Off. A misspelt member or a wrong
    ''' argument count shows up only at run time, when the class initialises.
    ''' </summary>
    Friend Shared Amiante_DTA_Init As String = NomMission.NomMssion(392, 3)

    ''' <summary>
    ''' The result of each late-bound call is converted to String on assignment. A returned Nothing
    ''' simply leaves the field Nothing. A value that cannot be converted fails inside the shared
    ''' initialiser rather than at the caller who reads the field.
    ''' </summary>
    Friend Shared Amiante_Vente_Lng As String = NomMission.NomMssion(393, 1)
    Friend Shared Amiante_Vente_Crt As String = NomMission.NomMssion(393, 2)
    Friend Shared Amiante_Vente_Init As String = NomMission.NomMssion(393, 3)

    ''' <summary>
    ''' Touching any one field runs the whole initialiser. All 59 blocks, 177 NomMssion calls,
    ''' happen before that first read returns, even when the caller wants only, say,
    ''' Amiante_Travaux_Lng.
    ''' </summary>
    Friend Shared Amiante_Travaux_Lng As String = NomMission.NomMssion(394, 1)
    Friend Shared Amiante_Travaux_Crt As String = NomMission.NomMssion(394, 2)
    Friend Shared Amiante_Travaux_Init As String = NomMission.NomMssion(394, 3)

    ''' <summary>
    ''' If any of these calls throws, the runtime raises a TypeInitializationException and does not
    ''' run the initialiser again. Every later access to any field of the class then throws as well,
    ''' for the life of the application domain.
    ''' </summary>
    Friend Shared Amiante_Demol_Lng As String = NomMission.NomMssion(395, 1)
    Friend Shared Amiante_Demol_Crt As String = NomMission.NomMssion(395, 2)
    Friend Shared Amiante_Demol_Init As String = NomMission.NomMssion(395, 3)

    ''' <summary>
    ''' The fields are Shared but not ReadOnly, so code anywhere in the assembly can assign one.
    ''' There is one copy per application domain, so such a change is seen by every caller on every
    ''' thread.
    ''' </summary>
    Friend Shared Amiante_DAPP_Lng As String = NomMission.NomMssion(396, 1)
    Friend Shared Amiante_DAPP_Crt As String = NomMission.NomMssion(396, 2)
    Friend Shared Amiante_DAPP_Init As String = NomMission.NomMssion(396, 3)

    ''' <summary>
    ''' The runtime runs the shared initialiser once, under its own lock. Several threads making a
    ''' first access at the same moment still see one complete set of values.
    ''' </summary>
    Friend Shared Amiante_HAP_Lng As String = NomMission.NomMssion(397, 1)
    Friend Shared Amiante_HAP_Crt As String = NomMission.NomMssion(397, 2)
    Friend Shared Amiante_HAP_Init As String = NomMission.NomMssion(397, 3)

    ''' <summary>
    ''' Callers pick the form they need by the field suffix and never pass 1, 2 or 3 themselves. The
    ''' selector values appear only here and inside NomMssion.
    ''' </summary>
    Friend Shared Amiante_CtrlP_Lng As String = NomMission.NomMssion(398, 1)
    Friend Shared Amiante_CtrlP_Crt As String = NomMission.NomMssion(398, 2)
    Friend Shared Amiante_CtrlP_Init As String = NomMission.NomMssion(398, 3)


    ''' <summary>
    ''' Code 399 ends the run that began at 392 with Amiante_DTA. The following block jumps to 437,
    ''' and the numbered run picks up again at 400.
    ''' </summary>
    Friend Shared Amiante_Strategie_Lng As String = NomMission.NomMssion(399, 1)
    Friend Shared Amiante_Strategie_Crt As String = NomMission.NomMssion(399, 2)
    Friend Shared Amiante_Strategie_Init As String = NomMission.NomMssion(399, 3)

    ''' <summary>
    ''' Code 437 sits with the asbestos group rather than after 436. The blocks are grouped by
    ''' subject, not by code, so find a code by searching, not by its position in the list.
    ''' </summary>
    Friend Shared Amiante_M_Emp_Lng As String = NomMission.NomMssion(437, 1)
    Friend Shared Amiante_M_Emp_Crt As String = NomMission.NomMssion(437, 2)
    Friend Shared Amiante_M_Emp_Init As String = NomMission.NomMssion(437, 3)

    ''' <summary>
    ''' From here down to Gestion_Dechets the codes rise by one per block, 400 through 426, so the
    ''' nth block of that run reads code 399 + n. Diag_parasites, the second block, reads 401.
    ''' </summary>
    Friend Shared Diag_termites_Lng As String = NomMission.NomMssion(400, 1)
    Friend Shared Diag_termites_Crt As String = NomMission.NomMssion(400, 2)
    Friend Shared Diag_termites_Init As String = NomMission.NomMssion(400, 3)

    Friend Shared Diag_parasites_Lng As String = NomMission.NomMssion(401, 1)
    Friend Shared Diag_parasites_Crt As String = NomMission.NomMssion(401, 2)
    Friend Shared Diag_parasites_Init As String = NomMission.NomMssion(401, 3)

    ''' <summary>
    ''' Worked example: a read of Metrage_Carrez_Crt returns what NomMssion(402, 2) gave at
    ''' initialisation, and Metrage_Carrez_Init returns the result for (402, 3). The three strings
    ''' of a block come from three separate calls.
    ''' </summary>
    Friend Shared Metrage_Carrez_Lng As String = NomMission.NomMssion(402, 1)
    Friend Shared Metrage_Carrez_Crt As String = NomMission.NomMssion(402, 2)
    Friend Shared Metrage_Carrez_Init As String = NomMission.NomMssion(402, 3)


    Friend Shared Mesurage_Boutin_Lng As String = NomMission.NomMssion(403, 1)
    Friend Shared Mesurage_Boutin_Crt As String = NomMission.NomMssion(403, 2)
    Friend Shared Mesurage_Boutin_Init As String = NomMission.NomMssion(403, 3)

    ''' <summary>
    ''' The lead fields read three separate codes: 404 here, 421 for Constat_apres_travaux_CREP and
    ''' 422 for Exposition_au_plomb_CREPTVX. Each pair of names therefore shows its own label.
    ''' </summary>
    Friend Shared Exposition_au_plomb_CREP_Lng As String = NomMission.NomMssion(404, 1)
    Friend Shared Exposition_au_plomb_CREP_Crt As String = NomMission.NomMssion(404, 2)
    Friend Shared Exposition_au_plomb_CREP_Init As String = NomMission.NomMssion(404, 3)

    ''' <summary>
    ''' Blank lines between blocks carry no meaning. Each block stands on its own and can be moved,
    ''' as long as all blocks stay below the NomMission declaration.
    ''' </summary>
    Friend Shared Assainissement_Lng As String = NomMission.NomMssion(405, 1)
    Friend Shared Assainissement_Crt As String = NomMission.NomMssion(405, 2)
    Friend Shared Assainissement_Init As String = NomMission.NomMssion(405, 3)


    Friend Shared Piscine_Lng As String = NomMission.NomMssion(406, 1)
    Friend Shared Piscine_Crt As String = NomMission.NomMssion(406, 2)
    Friend Shared Piscine_Init As String = NomMission.NomMssion(406, 3)

    Friend Shared Gaz_Lng As String = NomMission.NomMssion(407, 1)
    Friend Shared Gaz_Crt As String = NomMission.NomMssion(407, 2)
    Friend Shared Gaz_Init As String = NomMission.NomMssion(407, 3)

    Friend Shared Electricite_Lng As String = NomMission.NomMssion(408, 1)
    Friend Shared Electricite_Crt As String = NomMission.NomMssion(408, 2)
    Friend Shared Electricite_Init As String = NomMission.NomMssion(408, 3)

    Friend Shared D_Technique_SRU_Lng As String = NomMission.NomMssion(409, 1)
    Friend Shared D_Technique_SRU_Crt As String = NomMission.NomMssion(409, 2)
    Friend Shared D_Technique_SRU_Init As String = NomMission.NomMssion(409, 3)

    Friend Shared Diagnostic_de_Performance_Energetique_Lng As String = NomMission.NomMssion(410, 1)
    Friend Shared Diagnostic_de_Performance_Energetique_Crt As String = NomMission.NomMssion(410, 2)
    Friend Shared Diagnostic_de_Performance_Energetique_Init As String = NomMission.NomMssion(410, 3)


    Friend Shared Pret_a_taux_zero_Lng As String = NomMission.NomMssion(411, 1)
    Friend Shared Pret_a_taux_zero_Crt As String = NomMission.NomMssion(411, 2)
    Friend Shared Pret_a_taux_zero_Init As String = NomMission.NomMssion(411, 3)

    Friend Shared Etat_des_Risques_Naturels_Miniers_et_Technologiques_Lng As String = NomMission.NomMssion(412, 1)
    Friend Shared Etat_des_Risques_Naturels_Miniers_et_Technologiques_Crt As String = NomMission.NomMssion(412, 2)
    Friend Shared Etat_des_Risques_Naturels_Miniers_et_Technologiques_Init As String = NomMission.NomMssion(412, 3)


    ''' <summary>
    ''' The second argument in this class is 1, 2 or 3 in every call. No field reads any other
    ''' selector value.
    ''' </summary>
    Friend Shared CertifHabilitabilite_Lng As String = NomMission.NomMssion(413, 1)
    Friend Shared CertifHabilitabilite_Crt As String = NomMission.NomMssion(413, 2)
    Friend Shared CertifHabilitabilite_Init As String = NomMission.NomMssion(413, 3)

    Friend Shared Etat_des_lieux_Lng As String = NomMission.NomMssion(414, 1)
    Friend Shared Etat_des_lieux_Crt As String = NomMission.NomMssion(414, 2)
    Friend Shared Etat_des_lieux_Init As String = NomMission.NomMssion(414, 3)

    Friend Shared Diag_plomb_dans_l_eau_Lng As String = NomMission.NomMssion(415, 1)
    Friend Shared Diag_plomb_dans_l_eau_Crt As String = NomMission.NomMssion(415, 2)
    Friend Shared Diag_plomb_dans_l_eau_Init As String = NomMission.NomMssion(415, 3)

    Friend Shared Ascenseur_Lng As String = NomMission.NomMssion(416, 1)
    Friend Shared Ascenseur_Crt As String = NomMission.NomMssion(416, 2)
    Friend Shared Ascenseur_Init As String = NomMission.NomMssion(416, 3)


    Friend Shared Radon_Lng As String = NomMission.NomMssion(417, 1)
    Friend Shared Radon_Crt As String = NomMission.NomMssion(417, 2)
    Friend Shared Radon_Init As String = NomMission.NomMssion(417, 3)


    ''' <summary>
    ''' Each of these codes between 400 and 426 appears in exactly one block. Editing one block
    ''' changes only its own three fields.
    ''' </summary>
    Friend Shared Incendie_Lng As String = NomMission.NomMssion(418, 1)
    Friend Shared Incendie_Crt As String = NomMission.NomMssion(418, 2)
    Friend Shared Incendie_Init As String = NomMission.NomMssion(418, 3)

    ''' <summary>
    ''' Diag_Handicape reads code 419 and Handicape further down reads 460. The two sets of labels
    ''' are independent of each other.
    ''' </summary>
    Friend Shared Diag_Handicape_Lng As String = NomMission.NomMssion(419, 1)
    Friend Shared Diag_Handicape_Crt As String = NomMission.NomMssion(419, 2)
    Friend Shared Diag_Handicape_Init As String = NomMission.NomMssion(419, 3)


    Friend Shared DRIPP_Lng As String = NomMission.NomMssion(420, 1)
    Friend Shared DRIPP_Crt As String = NomMission.NomMssion(420, 2)
    Friend Shared DRIPP_Init As String = NomMission.NomMssion(420, 3)

    Friend Shared Constat_apres_travaux_CREP_Lng As String = NomMission.NomMssion(421, 1)
    Friend Shared Constat_apres_travaux_CREP_Crt As String = NomMission.NomMssion(421, 2)
    Friend Shared Constat_apres_travaux_CREP_Init As String = NomMission.NomMssion(421, 3)


    Friend Shared Exposition_au_plomb_CREPTVX_Lng As String = NomMission.NomMssion(422, 1)
    Friend Shared Exposition_au_plomb_CREPTVX_Crt As String = NomMission.NomMssion(422, 2)
    Friend Shared Exposition_au_plomb_CREPTVX_Init As String = NomMission.NomMssion(422, 3)

    Friend Shared Diag_Performance_Numerique_Lng As String = NomMission.NomMssion(423, 1)
    Friend Shared Diag_Performance_Numerique_Crt As String = NomMission.NomMssion(423, 2)
    Friend Shared Diag_Performance_Numerique_Init As String = NomMission.NomMssion(423, 3)

    Friend Shared Infiltrometrie_Lng As String = NomMission.NomMssion(424, 1)
    Friend Shared Infiltrometrie_Crt As String = NomMission.NomMssion(424, 2)
    Friend Shared Infiltrometrie_Init As String = NomMission.NomMssion(424, 3)

    ''' <summary>
    ''' Amiante_ApTvx reads 425, which sits apart from the asbestos blocks at 392 to 399 and 437.
    ''' Search for the Amiante_ prefix to find every asbestos field.
    ''' </summary>
    Friend Shared Amiante_ApTvx_Lng As String = NomMission.NomMssion(425, 1)
    Friend Shared Amiante_ApTvx_Crt As String = NomMission.NomMssion(425, 2)
    Friend Shared Amiante_ApTvx_Init As String = NomMission.NomMssion(425, 3)

    Friend Shared Gestion_Dechets_Lng As String = NomMission.NomMssion(426, 1)
    Friend Shared Gestion_Dechets_Crt As String = NomMission.NomMssion(426, 2)
    Friend Shared Gestion_Dechets_Init As String = NomMission.NomMssion(426, 3)

    ''' <summary>
    ''' The consecutive run breaks after 426. This block reads 428, and 427 is read much lower down
    ''' by Residence_de_tourisme.
    ''' </summary>
    Friend Shared Tantiemes_de_copro_Lng As String = NomMission.NomMssion(428, 1)
    Friend Shared Tantiemes_de_copro_Crt As String = NomMission.NomMssion(428, 2)
    Friend Shared Tantiemes_de_copro_Init As String = NomMission.NomMssion(428, 3)

    Friend Shared Ctrl_Climatisation_Lng As String = NomMission.NomMssion(429, 1)
    Friend Shared Ctrl_Climatisation_Crt As String = NomMission.NomMssion(429, 2)
    Friend Shared Ctrl_Climatisation_Init As String = NomMission.NomMssion(429, 3)

    Friend Shared Ctrl_Period_Gaz_Lng As String = NomMission.NomMssion(430, 1)
    Friend Shared Ctrl_Period_Gaz_Crt As String = NomMission.NomMssion(430, 2)
    Friend Shared Ctrl_Period_Gaz_Init As String = NomMission.NomMssion(430, 3)


    ''' <summary>
    ''' No field in this class reads code 431. This block moves straight from 430 to 432.
    ''' </summary>
    Friend Shared Risques_Professionnels_Lng As String = NomMission.NomMssion(432, 1)
    Friend Shared Risques_Professionnels_Crt As String = NomMission.NomMssion(432, 2)
    Friend Shared Risques_Professionnels_Init As String = NomMission.NomMssion(432, 3)

    Friend Shared Ctrl_Period_Elec_Lng As String = NomMission.NomMssion(433, 1)
    Friend Shared Ctrl_Period_Elec_Crt As String = NomMission.NomMssion(433, 2)
    Friend Shared Ctrl_Period_Elec_Init As String = NomMission.NomMssion(433, 3)

    Friend Shared Bateval_Lng As String = NomMission.NomMssion(434, 1)
    Friend Shared Bateval_Crt As String = NomMission.NomMssion(434, 2)
    Friend Shared Bateval_Init As String = NomMission.NomMssion(434, 3)

    ''' <summary>
    ''' No field reads code 435 either, so the step here goes from 434 to 436.
    ''' </summary>
    Friend Shared Ctrl_Period_Levage_Lng As String = NomMission.NomMssion(436, 1)
    Friend Shared Ctrl_Period_Levage_Crt As String = NomMission.NomMssion(436, 2)
    Friend Shared Ctrl_Period_Levage_Init As String = NomMission.NomMssion(436, 3)

    ''' <summary>
    ''' From here on the codes no longer rise by one. 460 and 623 come next, and the blocks below
    ''' follow no numeric order; 474, for example, appears before 453.
    ''' </summary>
    Friend Shared Handicape_Lng As String = NomMission.NomMssion(460, 1)
    Friend Shared Handicape_Crt As String = NomMission.NomMssion(460, 2)
    Friend Shared Handicape_Init As String = NomMission.NomMssion(460, 3)

    ''' <summary>
    ''' 623 is the highest code read in this class and the only one above 481.
    ''' </summary>
    Friend Shared Logement_Decent_Lng As String = NomMission.NomMssion(623, 1)
    Friend Shared Logement_Decent_Crt As String = NomMission.NomMssion(623, 2)
    Friend Shared Logement_Decent_Init As String = NomMission.NomMssion(623, 3)

    Friend Shared Hotel_Lng As String = NomMission.NomMssion(407, 1)
    Friend Shared Hotel_Crt As String = NomMission.NomMssion(407, 2)
    Friend Shared Hotel_Init As String = NomMission.NomMssion(407, 3)

    Friend Shared Residence_de_tourisme_Lng As String = NomMission.NomMssion(427, 1)
    Friend Shared Residence_de_tourisme_Crt As String = NomMission.NomMssion(427, 2)
    Friend Shared Residence_de_tourisme_Init As String = NomMission.NomMssion(427, 3)

    ''' <summary>
    ''' Camping reads 474 and sits between the 427 and 453 blocks. Find it by name, not by its
    ''' code's position.
    ''' </summary>
    Friend Shared Camping_Lng As String = NomMission.NomMssion(474, 1)
    Friend Shared Camping_Crt As String = NomMission.NomMssion(474, 2)
    Friend Shared Camping_Init As String = NomMission.NomMssion(474, 3)

    Friend Shared Residence_de_loisir_Lng As String = NomMission.NomMssion(453, 1)
    Friend Shared Residence_de_loisir_Crt As String = NomMission.NomMssion(453, 2)
    Friend Shared Residence_de_loisir_Init As String = NomMission.NomMssion(453, 3)

    Friend Shared Village_de_vacances_Lng As String = NomMission.NomMssion(462, 1)
    Friend Shared Village_de_vacances_Crt As String = NomMission.NomMssion(462, 2)
    Friend Shared Village_de_vacances_Init As String = NomMission.NomMssion(462, 3)

    Friend Shared Residence_meublee_Lng As String = NomMission.NomMssion(433, 1)
    Friend Shared Residence_meublee_Crt As String = NomMission.NomMssion(433, 2)
    Friend Shared Residence_meublee_Init As String = NomMission.NomMssion(433, 3)

    Friend Shared Village_en_residence_de_tourisme_Lng As String = NomMission.NomMssion(434, 1)
    Friend Shared Village_en_residence_de_tourisme_Crt As String = NomMission.NomMssion(434, 2)
    Friend Shared Village_en_residence_de_tourisme_Init As String = NomMission.NomMssion(434, 3)

    ''' <summary>
    ''' RT2012_av_Travaux reads code 466 for each of its three fields.
    ''' </summary>
    Friend Shared RT2012_av_Travaux_Lng As String = NomMission.NomMssion(466, 1)
    Friend Shared RT2012_av_Travaux_Crt As String = NomMission.NomMssion(466, 2)
    Friend Shared RT2012_av_Travaux_Init As String = NomMission.NomMssion(466, 3)

    Friend Shared RT2012_ap_Travaux_Lng As String = NomMission.NomMssion(467, 1)
    Friend Shared RT2012_ap_Travaux_Crt As String = NomMission.NomMssion(467, 2)
    Friend Shared RT2012_ap_Travaux_Init As String = NomMission.NomMssion(466, 3)

    ''' <summary>
    ''' MdlInterne and HomeInspection read the consecutive codes 470 and 471. The HomeInspection
    ''' variants below jump to 479, 480 and 481.
    ''' </summary>
    Friend Shared MdlInterne_Lng As String = NomMission.NomMssion(470, 1)
    Friend Shared MdlInterne_Crt As String = NomMission.NomMssion(470, 2)
    Friend Shared MdlInterne_Init As String = NomMission.NomMssion(470, 3)

    Friend Shared HomeInspection_Lng As String = NomMission.NomMssion(471, 1)
    Friend Shared HomeInspection_Crt As String = NomMission.NomMssion(471, 2)
    Friend Shared HomeInspection_Init As String = NomMission.NomMssion(471, 3)

    ''' <summary>
    ''' Each HomeInspection variant has its own code. Its labels therefore come from a different
    ''' call than the plain HomeInspection set at 471 and can differ from it.
    ''' </summary>
    Friend Shared HomeInspection_4PT_Lng As String = NomMission.NomMssion(479, 1)
    Friend Shared HomeInspection_4PT_Crt As String = NomMission.NomMssion(479, 2)
    Friend Shared HomeInspection_4PT_Init As String = NomMission.NomMssion(479, 3)

    Friend Shared HomeInspection_Wind_Lng As String = NomMission.NomMssion(480, 1)
    Friend Shared HomeInspection_Wind_Crt As String = NomMission.NomMssion(480, 2)
    Friend Shared HomeInspection_Wind_Init As String = NomMission.NomMssion(480, 3)

    ''' <summary>
    ''' Code 481 is the last block. Any block added after it runs last in the initialiser and still
    ''' sees NomMission set, because that declaration comes first in the class.
    ''' </summary>
    Friend Shared HomeInspection_Mold_Lng As String = NomMission.NomMssion(481, 1)
    Friend Shared HomeInspection_Mold_Crt As String = NomMission.NomMssion(481, 2)
    Friend Shared HomeInspection_Mold_Init As String = NomMission.NomMssion(481, 3)

End Class
End Namespace
