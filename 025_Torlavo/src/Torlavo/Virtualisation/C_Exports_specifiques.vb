' Holds the labels of the program's client-specific and registry exports as public shared strings,
' each filled once by passing its id to C_RI_Langues.Chaine. The shared constructor does all the
' filling, one independent assignment per field, the first time any shared member of the class is
' touched. After that the fields are plain shared state visible to all code in the application
' domain. The order of the assignments matters only for which lines have already run if a lookup
' throws. Field names and id names often differ in spelling, case or word order, so trace an entry
' through its id rather than its field name.
Namespace Torlavo.Virtualisation
''' <summary>
''' Every member shown is Shared, so the class is used through its name and one copy of each label
''' serves the whole application domain.
''' </summary>
Class C_Exports_specifiques

    ''' <summary>
    ''' None of these fields is ReadOnly. Any code may assign a new label, and because there is a
    ''' single shared copy, every later reader in the process sees that change.
    ''' </summary>
    Public Shared Export_ADX_Amiante_Simple As String
    Public Shared Export_ADX_Amiante_Complet As String
    Public Shared Export_ADX_DPE_Conclusion As String
    Public Shared Export_ADX_DPE_CCTP As String
    Public Shared Export_ADX_GAZ_ELEC As String
    Public Shared Export_ADX_Amiante_Fiche_Exposition As String
    Public Shared Export_ADX_ClientSpe1 As String
    Public Shared Export_ADX_ClientSpe2_GAZELEC As String
    Public Shared Export_ADX_ClientSpe3_Elberio As String
    Public Shared Export_ADX_ClientSpe4_LesResidences As String
    Public Shared Export_ADX_ClientSpe5_BSH As String
    Public Shared Export_ADX_ClientSpe6_QUEVILLY As String
    Public Shared Export_ADX_ClientSpe7_Amiante As String
    Public Shared Export_ADX_ClientPeltevik_ZIP As String
    Public Shared Export_ADX_Sytatia_Amiante As String
    Public Shared Export_ADX_Fennevia_DPE As String
    Public Shared Export_ADX_Harmonie_Habitat As String
    Public Shared Export_ADX_RENLARO As String
    Public Shared Export_ADX_Toit_Et_Joie As String
    Public Shared Export_ADX_Fenraro As String
    Public Shared Export_ADX_Sequens As String
    Public Shared Export_ADX_Syrobex As String
    Public Shared Export_ADX_La_Rochelle As String
    Public Shared Export_ADX_Grand_Est As String
    Public Shared Export_ADX_Intent As String
    Public Shared Export_ADX_Teldevo As String
    Public Shared Export_ADX_FinistereHabitat As String
    Public Shared Export_ADX_Empoussierement As String

    ''' <summary>
    ''' Filled from an Id_CommentaireRQBelnotix_ id rather than an Id_Export_ one, as is
    ''' Export_DPE_SDISIMP.
    ''' </summary>
    Public Shared Export_DPE_Complet As String
    Public Shared Export_DPE_SDISIMP As String
    ''' <summary>
    ''' From here to the end of the list, each field is filled from an id whose name begins with
    ''' Id_Export_, although the rest of the id name does not always match the field name.
    ''' </summary>
    Public Shared Export_HAP_Gartatra As String
    Public Shared Export_Tortetro_DPE As String
    Public Shared Export_SYRANOR_DPE As String
    Public Shared Export_ACE_EXPERTISES_1_Amiante As String
    Public Shared Export_ACE_EXPERTISES_2_Amiante_Plus As String
    Public Shared Export_WELBELIO As String
    Public Shared Export_ZIP_WELBELIO As String
    Public Shared Export_OBRETIX_Export_Amiante As String
    Public Shared Export_HONY_Amiante As String
    Public Shared Export_HONY_DPE As String
    Public Shared Export_CALLENIX As String
    Public Shared Export_Telvetor As String
    Public Shared Export_IN_AURIS As String
    Public Shared Export_ZIP_SELNOTRA As String
    Public Shared Export_SELNOTRA As String
    Public Shared Export_TALNELIN As String
    Public Shared Export_Ab_expertises As String
    Public Shared Export_ZIP_TallaRix As String
    Public Shared Export_ZIP_CITAE As String
    Public Shared Export_ZIP_OM_Dalsadex As String
    Public Shared Export_CALNORIO_ODM As String
    Public Shared Export_Ixvovik_Amiante As String
    Public Shared Export_Ixvovik_DPE As String
    Public Shared Export_Wellanex_Amiante As String
    Public Shared Export_ZIP_Wellanex_IDFHabitat As String
    Public Shared Export_Wellanex_ODM As String
    Public Shared Export_GLOBAL_EXPERTISE_APrvlt As String
    Public Shared Export_GLOBAL_EXPERTISE_Arras As String
    Public Shared Export_GLOBAL_EXPERTISE_BDC_DPE As String
    Public Shared Export_ZIP_France_Dignostics As String
    Public Shared Export_Evnoto_Brariza_Amiante As String
    Public Shared Export_Evnoto_Brariza_PDF As String
    Public Shared Export_Evnoto_Habitat13 As String
    Public Shared Export_Evnoto_Habitat77 As String
    Public Shared Export_Evnoto_SyntheseDPE As String
    Public Shared Export_SLTP_Amiante_HAP As String
    Public Shared Export_ZENTARIO_DPE_Sarthe_Habitat As String
    Public Shared Export_ZENTARIO_CDC_HABITAT As String
    Public Shared Export_ZENTARIO_DPE_Client As String
    Public Shared Export_ZENTARIO_AMIANTE_Client As String
    Public Shared Export_Ixratro_Excel_Liste_Anomalies As String
    Public Shared Export_MairieStHerblain_Fiche_Travaux As String
    Public Shared Export_DPPExpertHome As String
    Public Shared Export_TUVSUD_DPE1OPAC73 As String
    Public Shared Export_TUVSUD_DPE2IRA As String
    Public Shared Export_ZIP_CASBA As String
    Public Shared Export_DPE_BureauVeritas As String
    Public Shared Export_DPE_BTP As String
    Public Shared Export_ID6571_DPE As String
    Public Shared Export_Belnotix_DPE_CSV As String
    Public Shared Export_Belnotix_XML As String
    Public Shared Export_Belnotix_DPE_OPAC As String
    Public Shared Export_Belnotix_SDH As String
    Public Shared Export_Belnotix_SDH_Amiante As String
    Public Shared Export_Belnotix_Exposition As String
    Public Shared Export_ZIP_Antilope As String
    Public Shared Export_Belnotix_Polygone_DPE As String
    Public Shared Export_Belnotix_RapportAMF As String
    Public Shared Export_Belnotix_Rapport_Amiante_CSV As String
    Public Shared Export_Belnotix_Agence_Grenoble As String
    Public Shared Export_Belnotix_DPE_PARIS_HABITAT As String
    Public Shared Export_Belnotix_HAP As String
    ''' <summary>
    ''' Each Patrimoine field reads an Id_Export_Patrimoine_ id. The last two differ from their
    ''' field names: CDIM_TDiag_Amiante reads Id_Export_Patrimoine_CDIM_TDiag_PourAmiante and
    ''' TuvSud_DPE reads Id_Export_Patrimoine_TUV_SUD_DPE.
    ''' </summary>
    Public Shared Export_Patrimoine_SFG_SOPRA As String
    Public Shared Export_Patrimoine_MC As String
    Public Shared Export_Patrimoine_Standard As String
    Public Shared Export_Patrimoine_Fentalia As String
    Public Shared Export_Patrimoine_Evnoto_TDiag As String
    Public Shared Export_Patrimoine_Evnoto_Divers_Old As String
    Public Shared Export_Patrimoine_Evnoto_Divers_New As String
    Public Shared Export_Patrimoine_PELMENO As String
    Public Shared Export_Patrimoine_Belnotix_DPE As String
    Public Shared Export_Patrimoine_Belnotix_GAZ As String
    Public Shared Export_Patrimoine_Chevalier As String
    Public Shared Export_Patrimoine_CDIM_TDiag_Amiante As String
    Public Shared Export_Patrimoine_TuvSud_DPE As String
    Public Shared Export_OPAC_73 As String

    Public Shared Export_NMH As String
    Public Shared Export_LNH As String
    Public Shared Export_ICF As String
    Public Shared Export_HABITAT As String
    Public Shared Export_HABITAT_DPE As String

    Public Shared Export_OPH_Meuse_Texte As String
    Public Shared Export_OPH_Meuse_Excel As String
    Public Shared Export_OPH_OISE_HABITAT As String
    Public Shared Export_ZIP_OPH_FENRERIA As String
    Public Shared Export_OPH_FENRERIA As String
    Public Shared Export_ZIP_SIA As String
    Public Shared Export_ZIP_LMH As String
    ''' <summary>
    ''' This field and the XML_, ZIP_ and Excel_ fields below are prefixed by format rather than by
    ''' Export_, but their ids still begin with Id_Export_.
    ''' </summary>
    Public Shared Excel_ZALVILIX As String

    Public Shared XML_FIDI As String

    Public Shared ZIP_MELNENOR_Amiante As String
    Public Shared ZIP_MELNENOR_AmianteAPTVX As String
    Public Shared ZIP_MELNENOR_elec As String
    Public Shared ZIP_MELNENOR_gaz As String
    Public Shared ZIP_MELNENOR_Plomb As String
    Public Shared ZIP_MELNENOR_DPE As String
    Public Shared ZIP_MELNENOR_COMPLET As String
    Public Shared ZIP_DRALADEX As String


    Public Shared Export_Grenoble_Habitat As String

    Public Shared Export_ZIP_Brinoria As String
    Public Shared Export_DPECSV_Brinoria As String
    Public Shared Export_Amiante_Brinoria As String
    Public Shared Export_Plomb_Brinoria As String

    ''' <summary>
    ''' The four Altelio labels come in pairs, a Dematerialise and a SimpleZip variant for each
    ''' format, and each variant reads its own id, so the two variants can be labelled differently.
    ''' </summary>
    Public Shared Export_ZIP_Altelio_CSV_DPE_Dematerialise As String
    Public Shared Export_ZIP_Altelio_CSV_DPE_SimpleZip As String
    Public Shared Export_ZIP_Altelio_XML_AmPbGazElec_Dematerialise As String
    Public Shared Export_ZIP_Altelio_XML_AmPbGazElec_SimpleZip As String

    ''' <summary>
    ''' Excel_Registre_ fields read Id_Export_REGISTRE_ ids, so search that prefix when editing one
    ''' of these labels.
    ''' </summary>
    Public Shared Excel_Registre_Infiltro As String
    Public Shared Excel_Registre_Empoussierement As String
    Public Shared Excel_Registre_Emp_DGS_SCOLA As String
    Public Shared Excel_Registre_Radon As String
    Public Shared Excel_Registre_Meuble As String

    ''' <summary>
    ''' Both notary XML labels also read Id_Export_REGISTRE_ ids, even though their field names
    ''' carry no Registre.
    ''' </summary>
    Public Shared XML_Notaire_Ralbenex As String
    Public Shared XML_Notaire_Cytenor As String

    ''' <summary>
    ''' The statistics labels read Id_Export_REGISTRE_Stats_ ids. Each has its own id, so renaming
    ''' one leaves the others unchanged.
    ''' </summary>
    Public Shared Excel_Registre_Stats_IKm As String
    Public Shared Excel_Registre_Stats_PlombASN As String
    Public Shared Excel_Registre_Stats_Amiante As String
    Public Shared Excel_Registre_Stats_Certif As String
    Public Shared Excel_Registre_Stats_SI_Amiante_DeclarationA As String
    Public Shared Excel_Registre_Stats_SI_Amiante_MLAD As String


    ''' <summary>
    ''' Runs once per application domain, before the first access to any shared member of the class.
    ''' The runtime serialises it, so threads that touch the class meanwhile wait for it to finish
    ''' instead of seeing unassigned fields. If any C_RI_Langues.Chaine call throws, the first
    ''' access fails with a TypeInitializationException, and every later access to the class fails
    ''' the same way, so no label here can be read, even those whose own lookup succeeded.
    ''' </summary>
    Shared Sub New()
        ' les export torlavo SELDANEX
        Export_ADX_Amiante_Simple = C_RI_Langues.Chaine(Id_AVD_EXPORT_SELDANEX_Amiante_Simple)
        Export_ADX_Amiante_Complet = C_RI_Langues.Chaine(Id_AVD_EXPORT_SELDANEX_Amiante_Complet)
        Export_ADX_DPE_Conclusion = C_RI_Langues.Chaine(Id_AVD_EXPORT_SELDANEX_DPE_Conclusion)
        Export_ADX_DPE_CCTP = C_RI_Langues.Chaine(Id_AVD_EXPORT_SELDANEX_DPE_CCTP)
        Export_ADX_GAZ_ELEC = C_RI_Langues.Chaine(Id_AVD_EXPORT_SELDANEX_GAZ_ELEC)
        Export_ADX_Amiante_Fiche_Exposition = C_RI_Langues.Chaine(Id_AVD_EXPORT_SELDANEX_Amiante_Fiche_exposition)
        Export_ADX_ClientSpe1 = C_RI_Langues.Chaine(Id_AVD_EXPORT_SELDANEX_ClientSpe1)
        Export_ADX_ClientSpe2_GAZELEC = C_RI_Langues.Chaine(Id_AVD_EXPORT_SELDANEX_ClientSpe2_GAZELEC)
        Export_ADX_ClientSpe3_Elberio = C_RI_Langues.Chaine(Id_AVD_EXPORT_SELDANEX_ClientSpe3_Elberio)
        Export_ADX_ClientSpe4_LesResidences = C_RI_Langues.Chaine(Id_AVD_EXPORT_SELDANEX_ClientSpe4_LesResidences)
        Export_ADX_ClientSpe5_BSH = C_RI_Langues.Chaine(Id_AVD_EXPORT_SELDANEX_ClientSpe5_BSH)
        Export_ADX_ClientSpe6_QUEVILLY = C_RI_Langues.Chaine(Id_AVD_EXPORT_SELDANEX_ClientSpe6_QUEVILLY)
        Export_ADX_ClientSpe7_Amiante = C_RI_Langues.Chaine(Id_AVD_EXPORT_SELDANEX_ClientSpe7_Amiante)
        Export_ADX_ClientPeltevik_ZIP = C_RI_Langues.Chaine(Id_AVD_EXPORT_SELDANEX_ClientPeltevik_ZIP)
        Export_ADX_Sytatia_Amiante = C_RI_Langues.Chaine(Id_AVD_EXPORT_SELDANEX_Sytatia_Amiante)
        ' From here the ADX labels take their ids from the Id_Export_ADX_ family, while the ones
        ' above use Id_AVD_EXPORT_SELDANEX_ ids. Find an entry by its id, not by the field name.
        Export_ADX_Fennevia_DPE = C_RI_Langues.Chaine(Id_Export_ADX_Fennevia_DPE)
        Export_ADX_Harmonie_Habitat = C_RI_Langues.Chaine(Id_Export_ADX_Harmonie_Habitat)
        Export_ADX_RENLARO = C_RI_Langues.Chaine(Id_Export_ADX_RENLARO)
        Export_ADX_Toit_Et_Joie = C_RI_Langues.Chaine(Id_Export_ADX_Toit_Et_Joie)
        Export_ADX_Fenraro = C_RI_Langues.Chaine(Id_Export_ADX_Fenraro)
        Export_ADX_Sequens = C_RI_Langues.Chaine(Id_Export_ADX_Sequens)
        Export_ADX_Syrobex = C_RI_Langues.Chaine(Id_Export_ADX_Syrobex)
        Export_ADX_La_Rochelle = C_RI_Langues.Chaine(Id_Export_ADX_La_Rochelle)
        Export_ADX_Grand_Est = C_RI_Langues.Chaine(Id_Export_ADX_Grand_Est)
        Export_ADX_Intent = C_RI_Langues.Chaine(Id_Export_ADX_Intent)
        Export_ADX_Teldevo = C_RI_Langues.Chaine(Id_Export_ADX_Teldevo)
        Export_ADX_FinistereHabitat = C_RI_Langues.Chaine(Id_Export_ADX_FinistereHabitat)
        Export_ADX_Empoussierement = C_RI_Langues.Chaine(Id_Export_ADX_Empoussierement)




        'Torlavo DPE
        Export_DPE_Complet = C_RI_Langues.Chaine(Id_CommentaireRQBelnotix_DPE_Complet)
        Export_DPE_SDISIMP = C_RI_Langues.Chaine(Id_CommentaireRQBelnotix_DPE_SDISIMP)

        Export_HAP_Gartatra = C_RI_Langues.Chaine(Id_Export_HAP_Gartatra)

        'export excel tortetro
        Export_Tortetro_DPE = C_RI_Langues.Chaine(Id_Export_Tortetro_DPE)


        Export_SYRANOR_DPE = C_RI_Langues.Chaine(Id_Export_SYRANOR_DPE)

        ' The ACE ids are written ACE_EXPERTISES1 and ACE_EXPERTISES2, with no underscore before
        ' the digit that the field names have, so a search on the field spelling will miss them.
        Export_ACE_EXPERTISES_1_Amiante = C_RI_Langues.Chaine(Id_Export_ACE_EXPERTISES1_Amiante)
        Export_ACE_EXPERTISES_2_Amiante_Plus = C_RI_Langues.Chaine(Id_Export_ACE_EXPERTISES2_Amiante_Plus)

        Export_WELBELIO = C_RI_Langues.Chaine(Id_Export_WELBELIO)
        Export_ZIP_WELBELIO = C_RI_Langues.Chaine(Id_Export_ZIP_WELBELIO)


        Export_OBRETIX_Export_Amiante = C_RI_Langues.Chaine(Id_Export_OBRETIX_Export_Amiante)

        Export_HONY_Amiante = C_RI_Langues.Chaine(Id_Export_HONY_Amiante)
        Export_HONY_DPE = C_RI_Langues.Chaine(Id_Export_HONY_DPE)

        ' Id_Export_Callenix differs from the field name only in case. Visual Basic names ignore
        ' case, but a case-sensitive text search for CALLENIX will not find the id.
        Export_CALLENIX = C_RI_Langues.Chaine(Id_Export_Callenix)
        ' Export_Telvetor reads Id_Export_Amiante_Telvetor, and Export_IN_AURIS reads
        ' Id_Export_InAuris, so neither id can be found from its field name alone.
        Export_Telvetor = C_RI_Langues.Chaine(Id_Export_Amiante_Telvetor)
        Export_IN_AURIS = C_RI_Langues.Chaine(Id_Export_InAuris)
        ' The ZIP and plain Selnotra exports each have their own id, so relabelling one leaves the
        ' other unchanged.
        Export_ZIP_SELNOTRA = C_RI_Langues.Chaine(Id_Export_Selnotra_Zip)
        Export_SELNOTRA = C_RI_Langues.Chaine(Id_Export_Selnotra)
        Export_TALNELIN = C_RI_Langues.Chaine(Id_Export_Talnelin)
        Export_Ab_expertises = C_RI_Langues.Chaine(Id_Export_Ab_expertises)

        Export_ZIP_TallaRix = C_RI_Langues.Chaine(Id_Export_ZIP_TallaRix)


        Export_ZIP_CITAE = C_RI_Langues.Chaine(Id_Export_ZIP_CITAE)
        Export_ZIP_OM_Dalsadex = C_RI_Langues.Chaine(Id_Export_ZIP_OM_Dalsadex)
        Export_CALNORIO_ODM = C_RI_Langues.Chaine(Id_Export_CALNORIO_ODM)

        Export_Ixvovik_Amiante = C_RI_Langues.Chaine(Id_Export_Ixvovik_Amiante)
        ' The DPE label's id puts DPE before the client name (Id_Export_DPE_Ixvovik), the reverse
        ' of the field name. Export_Wellanex_ODM below follows the same pattern with
        ' Id_Export_DPE_Wellanex_ODM.
        Export_Ixvovik_DPE = C_RI_Langues.Chaine(Id_Export_DPE_Ixvovik)

        Export_Wellanex_Amiante = C_RI_Langues.Chaine(Id_Export_Wellanex_Amiante)
        Export_ZIP_Wellanex_IDFHabitat = C_RI_Langues.Chaine(Id_Export_ZIP_Wellanex_IDF_Habitat)
        Export_Wellanex_ODM = C_RI_Langues.Chaine(Id_Export_DPE_Wellanex_ODM)


        ' These ids mix Global_expertise and Global_Expertise. Export_GLOBAL_EXPERTISE_BDC_DPE
        ' reads an id ending in _BDC with no DPE part.
        Export_GLOBAL_EXPERTISE_APrvlt = C_RI_Langues.Chaine(Id_Export_Global_expertise_APrvlt)
        Export_GLOBAL_EXPERTISE_Arras = C_RI_Langues.Chaine(Id_Export_Global_Expertise_Arras)
        Export_GLOBAL_EXPERTISE_BDC_DPE = C_RI_Langues.Chaine(Id_Export_Global_Expertise_BDC)

        ' The id is spelled Id_Export_Zip_FranceDiagnostics, unlike the field name, so a text
        ' search for either spelling will not find the other.
        Export_ZIP_France_Dignostics = C_RI_Langues.Chaine(Id_Export_Zip_FranceDiagnostics)

        Export_Evnoto_Brariza_Amiante = C_RI_Langues.Chaine(Id_Export_Evnoto_Brariza_Amiante)
        Export_Evnoto_Brariza_PDF = C_RI_Langues.Chaine(Id_Export_Evnoto_Brariza_PDF)
        Export_Evnoto_Habitat13 = C_RI_Langues.Chaine(Id_Export_Evnoto_Habitat13)
        Export_Evnoto_Habitat77 = C_RI_Langues.Chaine(Id_Export_Evnoto_Habitat77)
        ' Export_Evnoto_SyntheseDPE reads Id_Export_Evnoto_DPESyntheseATV, whose words are in a
        ' different order and carry an extra ATV.
        Export_Evnoto_SyntheseDPE = C_RI_Langues.Chaine(Id_Export_Evnoto_DPESyntheseATV)


        Export_SLTP_Amiante_HAP = C_RI_Langues.Chaine(Id_Export_SLTP_Amiante_HAP)

        Export_ZENTARIO_DPE_Sarthe_Habitat = C_RI_Langues.Chaine(Id_Export_ZENTARIO_DPE_Sarthe_Habitat)
        Export_ZENTARIO_CDC_HABITAT = C_RI_Langues.Chaine(Id_Export_ZENTARIO_CDC_HABITAT)

        Export_ZENTARIO_DPE_Client = C_RI_Langues.Chaine(Id_Export_ZENTARIO_DPE_Client)
        Export_ZENTARIO_AMIANTE_Client = C_RI_Langues.Chaine(Id_Export_ZENTARIO_Amiante_Client)

        Export_Ixratro_Excel_Liste_Anomalies = C_RI_Langues.Chaine(Id_Export_Ixratro_Excel_Liste_Anomalies)
        Export_MairieStHerblain_Fiche_Travaux = C_RI_Langues.Chaine(Id_Export_MairieStHerblain_Fiche_Travaux)
        ' Export_DPPExpertHome reads an id with DPE in it (Id_Export_DPE_DPPExpertHome). The same
        ' holds for Export_ZIP_CASBA and Export_ID6571_DPE a few lines below.
        Export_DPPExpertHome = C_RI_Langues.Chaine(Id_Export_DPE_DPPExpertHome)
        Export_TUVSUD_DPE1OPAC73 = C_RI_Langues.Chaine(Id_Export_TUVSUD_DPE1OPAC73)

        Export_TUVSUD_DPE2IRA = C_RI_Langues.Chaine(Id_Export_TUVSUD_DPE2IRA)
        ' Export_ZIP_CASBA reads Id_Export_DPE_CASBA_iDIAG, which has no ZIP in it, so search for
        ' CASBA to find it.
        Export_ZIP_CASBA = C_RI_Langues.Chaine(Id_Export_DPE_CASBA_iDIAG)

        Export_DPE_BureauVeritas = C_RI_Langues.Chaine(Id_Export_DPE_BureauVeritas)
        Export_DPE_BTP = C_RI_Langues.Chaine(Id_Export_DPE_BTP)
        Export_ID6571_DPE = C_RI_Langues.Chaine(Id_Export_DPE_ID6571)

        Export_Belnotix_DPE_CSV = C_RI_Langues.Chaine(Id_Export_Belnotix_DPE_CSV)
        Export_Belnotix_XML = C_RI_Langues.Chaine(Id_Export_Belnotix_XML)

        Export_Belnotix_DPE_OPAC = C_RI_Langues.Chaine(Id_Export_Belnotix_DPE_OPAC)

        Export_Belnotix_SDH = C_RI_Langues.Chaine(Id_Export_Belnotix_SDH)
        Export_Belnotix_SDH_Amiante = C_RI_Langues.Chaine(Id_Export_Belnotix_SDH_Amiante)
        ' Export_Belnotix_Exposition reads Id_Export_Belnotix_Export_Exposition, with a second
        ' Export inside the id name.
        Export_Belnotix_Exposition = C_RI_Langues.Chaine(Id_Export_Belnotix_Export_Exposition)
        ' Export_ZIP_Antilope reads a Belnotix id (Id_Export_Belnotix_DPE_ZIP_Antilope), so it
        ' belongs with the Belnotix labels even though its field name does not say so.
        Export_ZIP_Antilope = C_RI_Langues.Chaine(Id_Export_Belnotix_DPE_ZIP_Antilope)

        Export_Belnotix_Polygone_DPE = C_RI_Langues.Chaine(Id_Export_Belnotix_Polygone_DPE)
        Export_Belnotix_RapportAMF = C_RI_Langues.Chaine(Id_Export_Belnotix_RapportAMF)
        Export_Belnotix_Rapport_Amiante_CSV = C_RI_Langues.Chaine(Id_Export_Belnotix_Rapport_Amiante_CSV)
        Export_Belnotix_Agence_Grenoble = C_RI_Langues.Chaine(Id_Export_Belnotix_Agence_Grenoble)
        Export_Belnotix_DPE_PARIS_HABITAT = C_RI_Langues.Chaine(Id_Export_Belnotix_DPE_PARIS_HABITAT)
        Export_Belnotix_HAP = C_RI_Langues.Chaine(Id_Export_Belnotix_HAP)

        Export_Patrimoine_SFG_SOPRA = C_RI_Langues.Chaine(Id_Export_Patrimoine_SFG_SOPRA)

        Export_Patrimoine_MC = C_RI_Langues.Chaine(Id_Export_Patrimoine_MC)
        Export_Patrimoine_Standard = C_RI_Langues.Chaine(Id_Export_Patrimoine_Standard)
        Export_Patrimoine_Fentalia = C_RI_Langues.Chaine(Id_Export_Patrimoine_Fentalia)
        Export_Patrimoine_Evnoto_TDiag = C_RI_Langues.Chaine(Id_Export_Patrimoine_Evnoto_TDiag)
        Export_Patrimoine_Evnoto_Divers_Old = C_RI_Langues.Chaine(Id_Export_Patrimoine_Evnoto_Divers_Old)
        Export_Patrimoine_Evnoto_Divers_New = C_RI_Langues.Chaine(Id_Export_Patrimoine_Evnoto_Divers_New)
        Export_Patrimoine_PELMENO = C_RI_Langues.Chaine(Id_Export_Patrimoine_PELMENO)
        ' The Patrimoine Belnotix DPE label has its own id, separate from those behind
        ' Export_Belnotix_DPE_CSV and Export_Belnotix_DPE_OPAC, so each is edited on its own.
        Export_Patrimoine_Belnotix_DPE = C_RI_Langues.Chaine(Id_Export_Patrimoine_Belnotix_DPE)
        Export_Patrimoine_Belnotix_GAZ = C_RI_Langues.Chaine(Id_Export_Patrimoine_Belnotix_GAZ)


        Export_Patrimoine_Chevalier = C_RI_Langues.Chaine(Id_Export_Patrimoine_Chevalier)
        Export_Patrimoine_CDIM_TDiag_Amiante = C_RI_Langues.Chaine(Id_Export_Patrimoine_CDIM_TDiag_PourAmiante)
        Export_Patrimoine_TuvSud_DPE = C_RI_Langues.Chaine(Id_Export_Patrimoine_TUV_SUD_DPE)

        ' Export_OPAC_73 has an id of its own. Export_TUVSUD_DPE1OPAC73 and
        ' Export_Belnotix_DPE_OPAC read other ids, so changing one does not touch the others.
        Export_OPAC_73 = C_RI_Langues.Chaine(Id_Export_OPAC_73)

        Export_NMH = C_RI_Langues.Chaine(Id_Export_NMH)
        Export_LNH = C_RI_Langues.Chaine(Id_Export_LNH)
        Export_ICF = C_RI_Langues.Chaine(Id_Export_ICF)
        ' Export_HABITAT and Export_HABITAT_DPE read separate ids, Id_Export_Habitat and
        ' Id_Export_Habitat_DPE, so changing one label does not change the other.
        Export_HABITAT = C_RI_Langues.Chaine(Id_Export_Habitat)
        Export_HABITAT_DPE = C_RI_Langues.Chaine(Id_Export_Habitat_DPE)

        ' The two Meuse ids place their underscores differently, OPHMeuseTexte and OPHMeuse_Excel,
        ' and neither matches the OPH_Meuse spelling of the field names.
        Export_OPH_Meuse_Texte = C_RI_Langues.Chaine(Id_Export_OPHMeuseTexte)
        Export_OPH_Meuse_Excel = C_RI_Langues.Chaine(Id_Export_OPHMeuse_Excel)

        Export_OPH_OISE_HABITAT = C_RI_Langues.Chaine(Id_Export_OPH_OISE_HABITAT)


        ' The ZIP and plain FENRERIA labels each read their own id, so relabelling one does not
        ' change the other. The WELBELIO pair above works the same way.
        Export_ZIP_OPH_FENRERIA = C_RI_Langues.Chaine(Id_Export_ZIP_OPH_FENRERIA)


        Export_OPH_FENRERIA = C_RI_Langues.Chaine(Id_Export_OPH_FENRERIA)
        Export_ZIP_SIA = C_RI_Langues.Chaine(Id_Export_ZIP_SIA)
        Export_ZIP_LMH = C_RI_Langues.Chaine(Id_Export_ZIP_LMH)

        ' Excel_ZALVILIX is filled from Id_Export_EXCEL_Zalvara_zalviLix. It shares no id with
        ' Export_WELBELIO or Export_ZIP_WELBELIO.
        Excel_ZALVILIX = C_RI_Langues.Chaine(Id_Export_EXCEL_Zalvara_zalviLix)

        ' XML_FIDI and XML_Notaire_Ralbenex further down come from two different ids:
        ' Id_Export_XML_Ralbenex and Id_Export_REGISTRE_XML_Notaire_Ralbenex. Their labels can
        ' differ and must be edited separately.
        XML_FIDI = C_RI_Langues.Chaine(Id_Export_XML_Ralbenex)

        ' Fields named ZIP_MELNENOR_ read Id_Export_MELNENOR_ ids. ZIP appears only in the field
        ' names, so search by the id.
        ZIP_MELNENOR_Amiante = C_RI_Langues.Chaine(Id_Export_MELNENOR_Amiante)
        ZIP_MELNENOR_AmianteAPTVX = C_RI_Langues.Chaine(Id_Export_MELNENOR_AmianteAPTVX)
        ZIP_MELNENOR_elec = C_RI_Langues.Chaine(Id_Export_MELNENOR_Elec)
        ZIP_MELNENOR_gaz = C_RI_Langues.Chaine(Id_Export_MELNENOR_Gaz)
        ZIP_MELNENOR_Plomb = C_RI_Langues.Chaine(Id_Export_MELNENOR_Plomb)
        ZIP_MELNENOR_DPE = C_RI_Langues.Chaine(Id_Export_MELNENOR_DPE)
        ZIP_MELNENOR_COMPLET = C_RI_Langues.Chaine(Id_Export_MELNENOR_Complet)

        ' Unlike the ZIP_MELNENOR fields above, ZIP_DRALADEX reads an id that itself contains ZIP.
        ZIP_DRALADEX = C_RI_Langues.Chaine(Id_Export_ZIP_DRALADEX)



        ' Export_Grenoble_Habitat has its own id, separate from the one behind
        ' Export_Belnotix_Agence_Grenoble.
        Export_Grenoble_Habitat = C_RI_Langues.Chaine(Id_Export_Grenoble_Habitat)

        ' Each of the four Brinoria labels reads its own id. The ZIP one is written
        ' Id_Export_Zip_Brinoria, in mixed case.
        Export_ZIP_Brinoria = C_RI_Langues.Chaine(Id_Export_Zip_Brinoria)
        Export_DPECSV_Brinoria = C_RI_Langues.Chaine(Id_Export_DPECSV_Brinoria)
        Export_Amiante_Brinoria = C_RI_Langues.Chaine(Id_Export_Amiante_Brinoria)
        Export_Plomb_Brinoria = C_RI_Langues.Chaine(Id_Export_Plomb_Brinoria)

        Export_ZIP_Altelio_CSV_DPE_Dematerialise = C_RI_Langues.Chaine(Id_Export_ZIP_Altelio_CSV_DPE_Dematerialise)
        ' The id ends in SimpleZIP while the field ends in SimpleZip. Visual Basic treats these as
        ' the same spelling, but a case-sensitive search does not.
        Export_ZIP_Altelio_CSV_DPE_SimpleZip = C_RI_Langues.Chaine(Id_Export_ZIP_Altelio_CSV_DPE_SimpleZIP)

        Export_ZIP_Altelio_XML_AmPbGazElec_Dematerialise = C_RI_Langues.Chaine(Id_Export_ZIP_Altelio_XML_AmPbGazElec_Dematerialise)
        Export_ZIP_Altelio_XML_AmPbGazElec_SimpleZip = C_RI_Langues.Chaine(Id_Export_ZIP_Altelio_XML_AmPbGazElec_SimpleZip)


        ' Each registry label reads an Id_Export_REGISTRE_ id named after the same suffix as its
        ' field.
        Excel_Registre_Infiltro = C_RI_Langues.Chaine(Id_Export_REGISTRE_Infiltro)
        Excel_Registre_Empoussierement = C_RI_Langues.Chaine(Id_Export_REGISTRE_Empoussierement)
        Excel_Registre_Emp_DGS_SCOLA = C_RI_Langues.Chaine(Id_Export_REGISTRE_Emp_DGS_SCOLA)
        Excel_Registre_Radon = C_RI_Langues.Chaine(Id_Export_REGISTRE_Radon)

        Excel_Registre_Meuble = C_RI_Langues.Chaine(Id_Export_REGISTRE_Meuble)

        XML_Notaire_Ralbenex = C_RI_Langues.Chaine(Id_Export_REGISTRE_XML_Notaire_Ralbenex)
        ' XML_Notaire_Cytenor reads its own REGISTRE id, separate from the Ralbenex one above, so
        ' the two notary labels are set independently.
        XML_Notaire_Cytenor = C_RI_Langues.Chaine(Id_Export_REGISTRE_XML_Notaire_Cytenor)

        ' These are the last assignments, so when the constructor returns without throwing, every
        ' field declared in the class has been given its value once.
        Excel_Registre_Stats_IKm = C_RI_Langues.Chaine(Id_Export_REGISTRE_Stats_IKm)
        Excel_Registre_Stats_PlombASN = C_RI_Langues.Chaine(Id_Export_REGISTRE_Stats_PlombASN)
        Excel_Registre_Stats_Amiante = C_RI_Langues.Chaine(Id_Export_REGISTRE_Stats_Amiante)
        Excel_Registre_Stats_Certif = C_RI_Langues.Chaine(Id_Export_REGISTRE_Stats_Certif)
        Excel_Registre_Stats_SI_Amiante_DeclarationA = C_RI_Langues.Chaine(Id_Export_REGISTRE_Stats_SI_Amiante_DeclarationA)
        Excel_Registre_Stats_SI_Amiante_MLAD = C_RI_Langues.Chaine(Id_Export_REGISTRE_Stats_SI_Amiante_MLAD)

    End Sub
End Class
End Namespace
