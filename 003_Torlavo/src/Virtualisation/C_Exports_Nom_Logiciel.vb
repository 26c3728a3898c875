Namespace Virtualisation
''' <summary>
''' Holds one string identifier per export format, each set once in the shared constructor. Other
''' code picks an export by matching on the string value, so the value is the identifier and the
''' field name is only how code refers to it. Every member is Shared, so no instance is ever needed.
''' </summary>
Class C_Exports_Nom_Logiciel
    '###################################################################################################################################
    Public Shared ADX__CRM As String
    ''' <summary>
    ''' None of these fields has an initializer. Each holds Nothing until the shared constructor
    ''' runs, and the runtime runs it before any member of this class is first used. They are
    ''' writable fields rather than constants, so an assignment anywhere else would replace the
    ''' value for every caller from then on.
    ''' </summary>
    Public Shared ADX__CRM2 As String
    ''' <summary>
    ''' The class has no access modifier, so Visual Basic makes it Friend. These Public Shared
    ''' fields can therefore be reached only from code in the same assembly, whatever their own
    ''' Public keyword says.
    ''' </summary>
    Public Shared ADX__Amiante_Simple As String
    ''' <summary>
    ''' Simple and Complet are two separate identifiers, and neither value is built from the other.
    ''' Code that treats both alike has to compare against each field in turn.
    ''' </summary>
    Public Shared ADX__Amiante_Complet As String
    Public Shared ADX__DPE_Conclusion As String
    Public Shared ADX__DPE_CCTP As String
    Public Shared ADX__DPE_GAZ_ELEC As String
    Public Shared ADX__Amiante_Fiche_Exposition As String
    ''' <summary>
    ''' The ClientSpe entries run from 1 to 7, but after the digit each has its own suffix, or none
    ''' in the case of 1. A new entry cannot be formed by raising the number alone; its whole string
    ''' has to be written out in the constructor.
    ''' </summary>
    Public Shared ADX__ClientSpe1 As String
    Public Shared ADX__ClientSpe2_GAZELEC As String
    Public Shared ADX__ClientSpe3_Yxime As String
    Public Shared ADX__ClientSpe4_LesResidences As String
    Public Shared ADX__ClientSpe5_BSH As String
    Public Shared ADX__ClientSpe6_QUEVILLY As String
    Public Shared ADX__ClientSpe7_Amiante As String
    Public Shared ADX__ClientVillogis_ZIP As String
    Public Shared ADX__Orvitis_Amiante As String
    Public Shared ADX__Alceane_DPE As String
    Public Shared ADX__Harmonie_Habitat As String
    Public Shared ADX__SEMMARIS As String
    Public Shared ADX__Toit_Et_Joie As String
    Public Shared ADX__Clesence As String
    Public Shared ADX__Sequens As String
    Public Shared ADX__Geoamiante As String
    Public Shared ADX__La_Rochelle As String
    Public Shared ADX__Grand_Est As String
    Public Shared ADX__Export_Intent As String
    Public Shared ADX__Domanys As String
    Public Shared ADX__FinistereHabitat As String
    Public Shared ADX__Empoussierement As String
    ''' <summary>
    ''' ADX__DPE_Complet and ADX__DPE_Conclusion share the leading text "ADX__DPE_C" and differ only
    ''' after it. Code must compare the whole value, not a short prefix, to tell them apart.
    ''' </summary>
    Public Shared ADX__DPE_Complet As String
    Public Shared ADX__DPE_SDISIMP As String
    Public Shared ADX__HAP_Diamatys As String
    '_______________________________________________________
    Public Shared Legimetrie__DPE As String
    Public Shared COEFDIAG__DPE As String
    Public Shared ACE_EXPERTISES__1_Amiante As String
    Public Shared ACE_EXPERTISES__2_Amiante_Plus As String
    Public Shared ANAPLOMB__Export_Amiante As String
    ''' <summary>
    ''' These two fields have short names, but their values carry "Export" before the digit. A
    ''' literal comparison elsewhere against "AADENA__1" therefore matches neither field's value.
    ''' </summary>
    Public Shared AADENA__1 As String
    Public Shared AADENA__2 As String
    Public Shared INAURIS__Export As String
    Public Shared DIAPRIM__1 As String
    ''' <summary>
    ''' The lowercase suffix is stored exactly as written. Under a case-sensitive comparison,
    ''' "DIAPRIM__Renommage" with a capital R would not match this value.
    ''' </summary>
    Public Shared DIAPRIM__renommage As String
    Public Shared ARCALIA__Excel As String
    Public Shared Expertimmo__Excel As String
    Public Shared HONY__Export_Amiante As String
    Public Shared HONY__Export_DPE As String
    Public Shared PRODIAG__Export As String
    Public Shared ABExpertises__Export As String
    Public Shared DEvidence__ZIP As String
    Public Shared CITAE__ZIP As String
    Public Shared OMPatrice__Export As String
    Public Shared DPPExpertHome__Export As String
    ''' <summary>
    ''' The values put the digit and client code before the double underscore, so neither TUVSUD
    ''' entry begins with "TUVSUD__". Looking up entries by that leading text finds neither of them.
    ''' Both also differ from Patrimoine__TuvSud_DPE further down, in prefix and in letter case.
    ''' </summary>
    Public Shared TUVSUD__Export_DPE1OPAC73 As String
    Public Shared TUVSUD__Export_DPE2IRA As String
    Public Shared CASBA__DPE As String
    Public Shared BureauVeritas__DPE As String
    Public Shared BTP__DPE As String
    Public Shared ID6571__DPE As String
    ''' <summary>
    ''' BELNOTIX numbers 01 to 09 keep a leading zero, and 10 and 11 have none. The zero is part of
    ''' the identifier, so "BELNOTIX__1" equals no value here, while "BELNOTIX__01" equals this one.
    ''' </summary>
    Public Shared BELNOTIX__01 As String
    Public Shared BELNOTIX__02 As String
    Public Shared BELNOTIX__03 As String
    ''' <summary>
    ''' Antilope__Export sits between BELNOTIX__03 and BELNOTIX__04, both here and in the
    ''' constructor. Where it sits has no effect on its value, so moving it changes nothing for code
    ''' that reads it.
    ''' </summary>
    Public Shared Antilope__Export As String
    Public Shared BELNOTIX__04 As String
    Public Shared BELNOTIX__05 As String
    Public Shared BELNOTIX__06 As String
    Public Shared BELNOTIX__07 As String
    Public Shared BELNOTIX__08 As String
    Public Shared BELNOTIX__09 As String
    Public Shared BELNOTIX__Polygone_DPE As String
    Public Shared BELNOTIX__10 As String
    Public Shared BELNOTIX__11 As String
    Public Shared CETEBAT__Export As String
    Public Shared Ingediag__Export_Amiante As String
    Public Shared Ingediag__Export_DPE As String
    Public Shared Edifiance__Amiante As String
    Public Shared Edifiance__IDFHabitat As String
    Public Shared Edifiance__Export_ODM As String
    ''' <summary>
    ''' The three GlobalEXPERTISE entries share a prefix and nothing else. Each one is matched only
    ''' by its own full value.
    ''' </summary>
    Public Shared GlobalEXPERTISE__APrvlt As String
    Public Shared GlobalEXPERTISE__Arras As String
    Public Shared GlobalEXPERTISE__BDC_DPE As String
    Public Shared FranceDignostics__Export As String
    Public Shared ABConseil__Export As String
    ''' <summary>
    ''' The Evnoto__ entries here are a separate family from the Patrimoine__Evnoto_ entries further
    ''' down. For example, "Evnoto__Habitat13" and "Patrimoine__Evnoto_TDiag" share no leading text
    ''' at all.
    ''' </summary>
    Public Shared Evnoto__Logirem_Amiante As String
    Public Shared Evnoto__Logirem_PDF As String
    Public Shared Evnoto__Habitat13 As String
    Public Shared Evnoto__Habitat77 As String
    Public Shared Evnoto__SyntheseDPE As String
    Public Shared SLTP__Amiante_HAP As String
    Public Shared BATISEXPERT__DPE_Sarthe_Habitat As String
    Public Shared BATISEXPERT__CDC_HABITAT As String
    Public Shared BATISEXPERT__DPE_CLIENT As String
    Public Shared BATISEXPERT__Amiante_CLIENT As String
    Public Shared Novodiag__Export_Anomalies As String
    Public Shared MairieStHerblain__Export_Fiche_Travaux As String
    ''' <summary>
    ''' The Cepari__ values use two underscores, while Cepari_ZIP near the end uses one.
    ''' "Cepari_ZIP" and "Cepari__DPECSV" match through the seventh character and differ from the
    ''' eighth onward.
    ''' </summary>
    Public Shared Cepari__DPECSV As String
    Public Shared Cepari__Amiante As String
    Public Shared Cepari__Plomb As String
    '_______________________________________________________
    Public Shared Patrimoine__SFG_SOPRA As String
    ''' <summary>
    ''' The Patrimoine__ prefix covers thirteen entries, from Patrimoine__SFG_SOPRA to
    ''' Patrimoine__TuvSud_DPE. The OPAC73__, NMH__, LNH__, ICF__, HABITAT__ and OPH__ entries after
    ''' them belong to the same block but use prefixes of their own.
    ''' </summary>
    Public Shared Patrimoine__Standard As String
    Public Shared Patrimoine__Fentalia As String
    Public Shared Patrimoine__MC As String
    Public Shared Patrimoine__Evnoto_TDiag As String
    Public Shared Patrimoine__Evnoto_Divers_old As String
    Public Shared Patrimoine__Evnoto_Divers_new As String
    Public Shared Patrimoine__Belnotix_DPE As String
    Public Shared Patrimoine__Belnotix_GAZ As String
    Public Shared Patrimoine__Chevalier_AmPB As String
    Public Shared Patrimoine__PAGOMA As String
    Public Shared Patrimoine__CDIM_TDiag_Amiante As String
    Public Shared Patrimoine__TuvSud_DPE As String
    ''' <summary>
    ''' "OPAC73" occurs here and also inside the value "TUVSUD1OPAC73__Export_DPE". A substring
    ''' search for it therefore finds both, and only a whole-value comparison separates them.
    ''' </summary>
    Public Shared OPAC73__Export As String
    Public Shared NMH__Export As String
    Public Shared LNH__Export As String
    Public Shared ICF__Export As String
    Public Shared HABITAT__1 As String
    Public Shared HABITAT__DPE As String
    ''' <summary>
    ''' The two Meuse values agree up to "OPH__Meuse_" and differ only in their suffix, which is
    ''' lowercase in one and capitalised in the other. Each value keeps its letters exactly as
    ''' declared.
    ''' </summary>
    Public Shared OPH__Meuse_text As String
    Public Shared OPH__Meuse_Xls As String
    Public Shared OPH__OISE_HABITAT As String
    ''' <summary>
    ''' In LOGEAL1 and LOGEAL2 the digit follows the name directly, with no underscore.
    ''' "OPH__LOGEAL_1" would match neither.
    ''' </summary>
    Public Shared OPH__LOGEAL1 As String
    Public Shared OPH__LOGEAL2 As String
    Public Shared OPH__SIA As String
    Public Shared OPH__LMH As String
    '_______________________________________________________
    Public Shared Stat_Infiltro As String
    ''' <summary>
    ''' Both the Stat_ and Stats_ prefixes occur: Stat_ on three entries and Stats_ on two. Only
    ''' Stats_Radon and Stats_Meuble begin with "Stats_". The Registre_Stats_ values near the end
    ''' contain "Stats_" but do not begin with it.
    ''' </summary>
    Public Shared Stat_Empoussierement As String
    Public Shared Stat_Emp_DGS_SCOLA As String
    Public Shared Stats_Radon As String
    Public Shared Stats_Meuble As String
    '_______________________________________________________
    Public Shared Notaire_Ralbenex As String
    Public Shared Notaire_Cytenor_XSD As String
    Public Shared Notaire_Cytenor As String
    ''' <summary>
    ''' LABOCEA and FIDI_XML have no double-underscore separator, and LABOCEA has no underscore at
    ''' all. Code that splits values on "__" to find a prefix gets no prefix for either of them.
    ''' </summary>
    Public Shared LABOCEA As String
    Public Shared FIDI_XML As String
    '_______________________________________________________
    Public Shared DIAGINFO_ZIP_Amiante As String
    Public Shared DIAGINFO_ZIP_AmianteAPTVX As String
    Public Shared DIAGINFO_ZIP_elec As String
    Public Shared DIAGINFO_ZIP_gaz As String
    Public Shared DIAGINFO_ZIP_DPE As String
    Public Shared DIAGINFO_ZIP_Plomb As String
    ''' <summary>
    ''' DIAGINFO_ZIP_COMPLET shares only the "DIAGINFO_ZIP_" leading text with the six per-subject
    ''' DIAGINFO values above it. It is equal to none of them.
    ''' </summary>
    Public Shared DIAGINFO_ZIP_COMPLET As String
    '_______________________________________________________
    Public Shared SOGELINK_ZIP As String
    '_______________________________________________________
    Public Shared Export_Grenoble_Habitat As String
    '_______________________________________________________
    Public Shared Cepari_ZIP As String
    '_______________________________________________________
    Public Shared OPH__Cassiopae_XML_AmPbElecGaz_Dematerialise As String
    ''' <summary>
    ''' The four Cassiopae entries form a two-by-two set: XML or CSV, each with Dematerialise or
    ''' SimpleZIP. The XML pair carries "AmPbElecGaz" in the middle and the CSV pair carries "Dpe",
    ''' so no two of the four values are equal.
    ''' </summary>
    Public Shared OPH__Cassiopae_XML_AmPbElecGaz_SimpleZIP As String
    Public Shared OPH__Cassiopae_CSV_Dpe_Dematerialise As String
    Public Shared OPH__Cassiopae_CSV_Dpe_SimpleZIP As String
    '_______________________________________________________
    Public Shared Registre_Stats_IKm As String
    ''' <summary>
    ''' The six Registre_Stats_ entries share that prefix. "Registre_Stats_Amiante" is not a leading
    ''' part of the two SI_Amiante values, because "SI_" comes before "Amiante" in those.
    ''' </summary>
    Public Shared Registre_Stats_PlombASN As String
    Public Shared Registre_Stats_Amiante As String
    Public Shared Registre_Stats_Certif As String
    Public Shared Registre_Stats_SI_Amiante_DeclarationA As String
    Public Shared Registre_Stats_SI_Amiante_MLAD As String
    ''' <summary>
    ''' Each value here is distinct from every other. Two fields holding the same string would make
    ''' their exports indistinguishable to code that matches on the value. No assignment depends on
    ''' another, so their order does not matter. A new export needs both a field above and an
    ''' assignment here, or the field stays Nothing.
    ''' </summary>
    Shared Sub New()
        ' Most values repeat the field name exactly; for example, ADX__CRM holds "ADX__CRM". The
        ' entries whose value differs from the field name are marked where they occur. Those
        ' values must not be brought in line with the field names, because that would change the
        ' identifier other code matches on.
        ADX__CRM = "ADX__CRM"
        ' The runtime runs this body once per application domain and holds other threads back from
        ' the class until it ends, so readers never see a partly filled set. "ADX__CRM" is also
        ' the first eight characters of "ADX__CRM2", so only a comparison of the whole string
        ' tells those two apart.
        ADX__CRM2 = "ADX__CRM2"
        ADX__Amiante_Simple = "ADX__Amiante_Simple"
        ADX__Amiante_Complet = "ADX__Amiante_Complet"
        ADX__DPE_Conclusion = "ADX__DPE_Conclusion"
        ADX__DPE_CCTP = "ADX__DPE_CCTP"
        ADX__DPE_GAZ_ELEC = "ADX__DPE_GAZ_ELEC"
        ADX__Amiante_Fiche_Exposition = "ADX__Amiante_Fiche_Exposition"
        ADX__ClientSpe1 = "ADX__ClientSpe1"
        ADX__ClientSpe2_GAZELEC = "ADX__ClientSpe2_GAZELEC"
        ADX__ClientSpe3_Yxime = "ADX__ClientSpe3_Yxime"
        ADX__ClientSpe4_LesResidences = "ADX__ClientSpe4_LesResidences"
        ADX__ClientSpe5_BSH = "ADX__ClientSpe5_BSH"
        ADX__ClientSpe6_QUEVILLY = "ADX__ClientSpe6_QUEVILLY"
        ADX__ClientSpe7_Amiante = "ADX__ClientSpe7_Amiante"
        ADX__ClientVillogis_ZIP = "ADX__ClientVillogis_ZIP"
        ADX__Orvitis_Amiante = "ADX__Orvitis_Amiante"
        ADX__Alceane_DPE = "ADX__Alceane_DPE"
        ADX__Harmonie_Habitat = "ADX__Harmonie_Habitat"
        ADX__SEMMARIS = "ADX__SEMMARIS"
        ADX__Toit_Et_Joie = "ADX__Toit_Et_Joie"
        ADX__Clesence = "ADX__Clesence"
        ADX__Sequens = "ADX__Sequens"
        ADX__Geoamiante = "ADX__Geoamiante"
        ADX__La_Rochelle = "ADX__La_Rochelle"
        ADX__Grand_Est = "ADX__Grand_Est"
        ADX__Export_Intent = "ADX__Export_Intent"
        ADX__Domanys = "ADX__Domanys"
        ADX__FinistereHabitat = "ADX__FinistereHabitat"
        ADX__Empoussierement = "ADX__Empoussierement"
        ADX__DPE_Complet = "ADX__DPE_Complet"
        ADX__DPE_SDISIMP = "ADX__DPE_SDISIMP"
        ' This is the last ADX__ assignment. Thirty-three ADX__ fields are declared, and each gets
        ' one assignment in this first run of lines.
        ADX__HAP_Diamatys = "ADX__HAP_Diamatys"
        '_______________________________________________________
        Legimetrie__DPE = "Legimetrie__DPE"
        COEFDIAG__DPE = "COEFDIAG__DPE"
        ACE_EXPERTISES__1_Amiante = "ACE_EXPERTISES__1_Amiante"
        ACE_EXPERTISES__2_Amiante_Plus = "ACE_EXPERTISES__2_Amiante_Plus"
        ANAPLOMB__Export_Amiante = "ANAPLOMB__Export_Amiante"
        ' The value differs from the field name. AADENA__1 holds "AADENA__Export1", not
        ' "AADENA__1". Renaming the field leaves the identifier unchanged, but editing this string
        ' changes it.
        AADENA__1 = "AADENA__Export1"
        ' This follows the same pattern as the line above: AADENA__2 holds "AADENA__Export2".
        AADENA__2 = "AADENA__Export2"
        INAURIS__Export = "INAURIS__Export"
        DIAPRIM__1 = "DIAPRIM__1"
        DIAPRIM__renommage = "DIAPRIM__renommage"
        ARCALIA__Excel = "ARCALIA__Excel"
        Expertimmo__Excel = "Expertimmo__Excel"
        HONY__Export_Amiante = "HONY__Export_Amiante"
        HONY__Export_DPE = "HONY__Export_DPE"
        PRODIAG__Export = "PRODIAG__Export"
        ABExpertises__Export = "ABExpertises__Export"
        DEvidence__ZIP = "DEvidence__ZIP"
        CITAE__ZIP = "CITAE__ZIP"
        OMPatrice__Export = "OMPatrice__Export"
        DPPExpertHome__Export = "DPPExpertHome__Export"
        ' In the value, the number and client code move in front of the double underscore.
        ' TUVSUD__Export_DPE1OPAC73 holds "TUVSUD1OPAC73__Export_DPE".
        TUVSUD__Export_DPE1OPAC73 = "TUVSUD1OPAC73__Export_DPE"
        ' This follows the same rearrangement as the line above: TUVSUD__Export_DPE2IRA holds
        ' "TUVSUD2IRA__Export_DPE".
        TUVSUD__Export_DPE2IRA = "TUVSUD2IRA__Export_DPE"
        CASBA__DPE = "CASBA__DPE"
        BureauVeritas__DPE = "BureauVeritas__DPE"
        BTP__DPE = "BTP__DPE"
        ID6571__DPE = "ID6571__DPE"
        BELNOTIX__01 = "BELNOTIX__01"
        BELNOTIX__02 = "BELNOTIX__02"
        BELNOTIX__03 = "BELNOTIX__03"
        Antilope__Export = "Antilope__Export"
        BELNOTIX__04 = "BELNOTIX__04"
        BELNOTIX__05 = "BELNOTIX__05"
        BELNOTIX__06 = "BELNOTIX__06"
        BELNOTIX__07 = "BELNOTIX__07"
        BELNOTIX__08 = "BELNOTIX__08"
        BELNOTIX__09 = "BELNOTIX__09"
        ' The value drops the underscore inside the suffix. BELNOTIX__Polygone_DPE holds
        ' "BELNOTIX__PolygoneDPE", not "BELNOTIX__Polygone_DPE".
        BELNOTIX__Polygone_DPE = "BELNOTIX__PolygoneDPE"
        ' Sorted as text, the BELNOTIX values come out in numeric order only because 01 to 09
        ' carry the leading zero. Without it, "BELNOTIX__9" would sort after "BELNOTIX__10".
        ' "BELNOTIX__PolygoneDPE" sorts after all the numbered ones, since "P" follows every
        ' digit.
        BELNOTIX__10 = "BELNOTIX__10"
        BELNOTIX__11 = "BELNOTIX__11"
        CETEBAT__Export = "CETEBAT__Export"
        Ingediag__Export_Amiante = "Ingediag__Export_Amiante"
        Ingediag__Export_DPE = "Ingediag__Export_DPE"
        Edifiance__Amiante = "Edifiance__Amiante"
        Edifiance__IDFHabitat = "Edifiance__IDFHabitat"
        Edifiance__Export_ODM = "Edifiance__Export_ODM"
        GlobalEXPERTISE__APrvlt = "GlobalEXPERTISE__APrvlt"
        GlobalEXPERTISE__Arras = "GlobalEXPERTISE__Arras"
        GlobalEXPERTISE__BDC_DPE = "GlobalEXPERTISE__BDC_DPE"
        FranceDignostics__Export = "FranceDignostics__Export"
        ABConseil__Export = "ABConseil__Export"
        Evnoto__Logirem_Amiante = "Evnoto__Logirem_Amiante"
        Evnoto__Logirem_PDF = "Evnoto__Logirem_PDF"
        Evnoto__Habitat13 = "Evnoto__Habitat13"
        Evnoto__Habitat77 = "Evnoto__Habitat77"
        Evnoto__SyntheseDPE = "Evnoto__SyntheseDPE"
        SLTP__Amiante_HAP = "SLTP__Amiante_HAP"
        BATISEXPERT__DPE_Sarthe_Habitat = "BATISEXPERT__DPE_Sarthe_Habitat"
        BATISEXPERT__CDC_HABITAT = "BATISEXPERT__CDC_HABITAT"
        BATISEXPERT__DPE_CLIENT = "BATISEXPERT__DPE_CLIENT"
        BATISEXPERT__Amiante_CLIENT = "BATISEXPERT__Amiante_CLIENT"
        Novodiag__Export_Anomalies = "Novodiag__Export_Anomalies"
        MairieStHerblain__Export_Fiche_Travaux = "MairieStHerblain__Export_Fiche_Travaux"
        ' The DPE and CSV parts are joined without a separator in this value, whereas the
        ' Cassiopae values near the end keep CSV and Dpe apart with underscores. Each must be
        ' matched exactly as written.
        Cepari__DPECSV = "Cepari__DPECSV"
        Cepari__Amiante = "Cepari__Amiante"
        Cepari__Plomb = "Cepari__Plomb"
        '_______________________________________________________
        Patrimoine__SFG_SOPRA = "Patrimoine__SFG_SOPRA"
        Patrimoine__Standard = "Patrimoine__Standard"
        Patrimoine__Fentalia = "Patrimoine__Fentalia"
        Patrimoine__MC = "Patrimoine__MC"
        Patrimoine__Evnoto_TDiag = "Patrimoine__Evnoto_TDiag"
        ' The _old and _new variants are separate identifiers with separate values. Code matching
        ' on one never selects the other.
        Patrimoine__Evnoto_Divers_old = "Patrimoine__Evnoto_Divers_old"
        Patrimoine__Evnoto_Divers_new = "Patrimoine__Evnoto_Divers_new"
        Patrimoine__Belnotix_DPE = "Patrimoine__Belnotix_DPE"
        Patrimoine__Belnotix_GAZ = "Patrimoine__Belnotix_GAZ"
        Patrimoine__Chevalier_AmPB = "Patrimoine__Chevalier_AmPB"
        Patrimoine__PAGOMA = "Patrimoine__PAGOMA"
        Patrimoine__CDIM_TDiag_Amiante = "Patrimoine__CDIM_TDiag_Amiante"
        Patrimoine__TuvSud_DPE = "Patrimoine__TuvSud_DPE"
        ' From here to OPH__LMH, every value repeats its field name character for character. None
        ' of them needs a separate note when the field is renamed, but editing any of these
        ' strings changes that identifier.
        OPAC73__Export = "OPAC73__Export"
        NMH__Export = "NMH__Export"
        LNH__Export = "LNH__Export"
        ICF__Export = "ICF__Export"
        HABITAT__1 = "HABITAT__1"
        HABITAT__DPE = "HABITAT__DPE"
        OPH__Meuse_text = "OPH__Meuse_text"
        OPH__Meuse_Xls = "OPH__Meuse_Xls"
        OPH__OISE_HABITAT = "OPH__OISE_HABITAT"
        OPH__LOGEAL1 = "OPH__LOGEAL1"
        OPH__LOGEAL2 = "OPH__LOGEAL2"
        OPH__SIA = "OPH__SIA"
        OPH__LMH = "OPH__LMH"
        '_______________________________________________________
        Stat_Infiltro = "Stat_Infiltro"
        Stat_Empoussierement = "Stat_Empoussierement"
        Stat_Emp_DGS_SCOLA = "Stat_Emp_DGS_SCOLA"
        Stats_Radon = "Stats_Radon"
        Stats_Meuble = "Stats_Meuble"
        '_______________________________________________________
        Notaire_Ralbenex = "Notaire_Ralbenex"
        ' "Notaire_Cytenor" is the first fifteen characters of "Notaire_Cytenor_XSD". A
        ' starts-with test on the shorter value would also accept the longer one, so only a
        ' whole-value comparison separates them.
        Notaire_Cytenor_XSD = "Notaire_Cytenor_XSD"
        Notaire_Cytenor = "Notaire_Cytenor"
        LABOCEA = "LABOCEA"
        FIDI_XML = "FIDI_XML"
        '_______________________________________________________
        DIAGINFO_ZIP_Amiante = "DIAGINFO_ZIP_Amiante"
        ' "DIAGINFO_ZIP_Amiante" is likewise a leading part of "DIAGINFO_ZIP_AmianteAPTVX", which
        ' has "APTVX" added on the end. A prefix test cannot tell these two apart.
        DIAGINFO_ZIP_AmianteAPTVX = "DIAGINFO_ZIP_AmianteAPTVX"
        DIAGINFO_ZIP_elec = "DIAGINFO_ZIP_elec"
        DIAGINFO_ZIP_gaz = "DIAGINFO_ZIP_gaz"
        DIAGINFO_ZIP_DPE = "DIAGINFO_ZIP_DPE"
        DIAGINFO_ZIP_Plomb = "DIAGINFO_ZIP_Plomb"
        DIAGINFO_ZIP_COMPLET = "DIAGINFO_ZIP_COMPLET"
        '_______________________________________________________
        SOGELINK_ZIP = "SOGELINK_ZIP"
        '_______________________________________________________
        Export_Grenoble_Habitat = "Export_Grenoble_Habitat"
        '_______________________________________________________
        Cepari_ZIP = "Cepari_ZIP"
        '_______________________________________________________
        OPH__Cassiopae_XML_AmPbElecGaz_Dematerialise = "OPH__Cassiopae_XML_AmPbElecGaz_Dematerialise"
        ' The two XML values agree up to "AmPbElecGaz_" and differ only in the final word. The two
        ' CSV values below agree up to "Dpe_" in the same way.
        OPH__Cassiopae_XML_AmPbElecGaz_SimpleZIP = "OPH__Cassiopae_XML_AmPbElecGaz_SimpleZIP"
        OPH__Cassiopae_CSV_Dpe_Dematerialise = "OPH__Cassiopae_CSV_Dpe_Dematerialise"
        OPH__Cassiopae_CSV_Dpe_SimpleZIP = "OPH__Cassiopae_CSV_Dpe_SimpleZIP"
        '_______________________________________________________
        Registre_Stats_IKm = "Registre_Stats_IKm"
        Registre_Stats_PlombASN = "Registre_Stats_PlombASN"
        Registre_Stats_Amiante = "Registre_Stats_Amiante"
        Registre_Stats_Certif = "Registre_Stats_Certif"
        Registre_Stats_SI_Amiante_DeclarationA = "Registre_Stats_SI_Amiante_DeclarationA"
        ' This is the last assignment. Every field declared in the class has exactly one
        ' assignment in this constructor, and no field is assigned twice, so the order of these
        ' lines has no effect on the result.
        Registre_Stats_SI_Amiante_MLAD = "Registre_Stats_SI_Amiante_MLAD"
    End Sub
End Class
End Namespace
