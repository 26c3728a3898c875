' Holds a fixed catalogue of texts naming export formats and, after the marked section, import
' file formats, each held in a Public Shared String field of a Friend class. Nothing in the class
' reads or compares these texts, so any listing, matching or dispatch on them is done by callers,
' which must use the exact characters, including trailing spaces, accents, case and separators.
' The fields get their values from their initializers when the type is first used. They are
' neither ReadOnly nor Const, so code in the assembly can assign them, and every later reader sees
' the new value. Most texts follow a prefix, " : ", detail pattern, but several do not, as noted
' below.
Namespace Torlavo.Virtualisation
    ''' <summary>
    ''' Friend limits the catalogue to the declaring assembly; with no instance members, an instance
    ''' gives nothing beyond what the shared fields already provide.
    ''' </summary>
    Friend Class C_Exports_Nom_Logiciel
        ''' <summary>
        ''' The shared constructor body is empty; the field initializers below still run as part of
        ''' type initialization, before this body, the first time any member of the class is
        ''' accessed.
        ''' </summary>
        Shared Sub New()
        End Sub
        ''' <summary>
        ''' An empty instance constructor; every field is Shared, so an instance holds no state of
        ''' its own.
        ''' </summary>
        Sub New()
        End Sub
        ''' <summary>
        ''' In this group the number after the prefix is part of the text, not a separate value, and
        ''' two entries can share one: the two mission texts below both use 2 and differ only by the
        ''' parenthesised suffix.
        ''' </summary>
        Public Shared ADX__CRM As String = "ADX : 1 - CRM Facture"
        Public Shared ADX__CRM2 As String = "ADX : 5 - CRM Facture VS2"
        Public Shared ADX__Amiante_Simple As String = "ADX : 2 - Mission Amiante"
        Public Shared ADX__Amiante_Complet As String = "ADX : 2 - Mission Amiante (template complet)"
        Public Shared ADX__DPE_Conclusion As String = "ADX : 4 - Fiche Conclusive"

        ''' <summary>
        ''' Declaration order is not numeric order here: 6 and 7 follow 4, and 3 comes after them.
        ''' </summary>
        Public Shared ADX__DPE_CCTP As String = "ADX : 6 - CCTP DPE"
        Public Shared ADX__DPE_GAZ_ELEC As String = "ADX : 7 - CCTP DPE (Gaz/Elec)"

        Public Shared ADX__Amiante_Fiche_Exposition As String = "ADX : 3 - Fiche RAT"
        ''' <summary>
        ''' From here the texts end with a trailing space, so an ordinal equality test against the
        ''' trimmed text, ending in "N°1" rather than "N°1 ", returns False; callers must keep or
        ''' strip the space consistently.
        ''' </summary>
        Public Shared ADX__ClientSpe1 As String = "ADX : 8 - Client Spécifique N°1 "
        Public Shared ADX__ClientSpe2_GAZELEC As String = "ADX : 8 - Client Spécifique N°2 (Gaz/Elec) "
        Public Shared ADX__ClientSpe3_Yxime As String = "ADX : 8 - Client Spécifique N°3 (Yxime) "
        Public Shared ADX__ClientSpe4_LesResidences As String = "ADX : 8 - Client Spécifique N°4 (Les résidences) "
        Public Shared ADX__ClientSpe5_BSH As String = "ADX : 8 - Client Spécifique N°5 (BSH) "
        Public Shared ADX__ClientSpe6_QUEVILLY As String = "ADX : 8 - Client Spécifique N°6 (QUEVILLY) "
        ''' <summary>
        ''' This text also reads N°6, like the previous field; the two stay distinct only through
        ''' their parenthesised endings, so any comparison must use the whole string.
        ''' </summary>
        Public Shared ADX__ClientSpe7_Amiante As String = "ADX : 8 - Client Spécifique N°6 (Amiante) "
        Public Shared ADX__ClientVillogis_ZIP As String = "ADX : 9 - Client VILLOGIS (ZIP) "
        Public Shared ADX__Orvitis_Amiante As String = "ADX : 10 - Orvitis (Amiante) "
        Public Shared ADX__Alceane_DPE As String = "ADX : 11 - Alceane (DPE) "
        Public Shared ADX__Harmonie_Habitat As String = "ADX : 12 - Harmonie Habitat "
        Public Shared ADX__SEMMARIS As String = "ADX : 13 - SEMMARIS "
        Public Shared ADX__Toit_Et_Joie As String = "ADX : 14 - Toit et Joie "
        Public Shared ADX__Clesence As String = "ADX : 15 - Clésence "
        Public Shared ADX__Sequens As String = "ADX : 16 - Sequens "
        Public Shared ADX__Geoamiante As String = "ADX : 17 - GEOAMIANTE "
        Public Shared ADX__La_Rochelle As String = "ADX : 18 - La Rochelle "
        Public Shared ADX__Grand_Est As String = "ADX : 19 - Grand Est "
        ''' <summary>
        ''' The 21 entry is declared before the 20 entry, and the 20 text has no trailing space,
        ''' unlike its neighbours, so trailing-space handling changes between adjacent entries.
        ''' </summary>
        Public Shared ADX__Export_Intent As String = "ADX : 21 - Export Intent "
        Public Shared ADX__Domanys As String = "ADX : 20 - Domanys"
        ''' <summary>
        ''' The field name and the text share no words, so searching the texts for a word taken from
        ''' this name will not find the entry.
        ''' </summary>
        Public Shared ADX__FinistereHabitat As String = "ADX : 22 - ObservationsUR"
        Public Shared ADX__Empoussierement As String = "ADX : 23 - Empoussierement"
        Public Shared ADX__DPE_Complet As String = "ADX : 24 - DPE"
        Public Shared ADX__DPE_SDISIMP As String = "ADX : 25 - DPE SDISIMP"
        Public Shared ADX__HAP_Diamatys As String = "ADX : 26 - Diamatys"
        ''' <summary>
        ''' From here to the import marker no text ends with a space, and each has exactly one " :
        ''' ".
        ''' </summary>
        Public Shared Legimetrie__DPE As String = "Legimetrie : DPE"
        Public Shared COEFDIAG__DPE As String = "COEFDIAG : DPE"
        Public Shared ACE_EXPERTISES__1_Amiante As String = "ACE EXPERTISES : 1 - Export AMIANTE (hors JP S2I)"
        Public Shared ACE_EXPERTISES__2_Amiante_Plus As String = "ACE EXPERTISES : 2 - Export AMIANTE PLUS (hors JP S2I)"
        Public Shared ANAPLOMB__Export_Amiante As String = "Anaplomb : Export Amiante"
        Public Shared AADENA__1 As String = "AADENA : 1"
        Public Shared AADENA__2 As String = "AADENA : 2"
        Public Shared INAURIS__Export As String = "INAURIS : Export"
        Public Shared DIAPRIM__1 As String = "DIAPRIM : 1"
        Public Shared DIAPRIM__renommage As String = "DIAPRIM : renommage Client"
        Public Shared ARCALIA__Excel As String = "ARCALIA : Excel (xlsx - Parc)"
        Public Shared Expertimmo__Excel As String = "Expertimmo : Excel (xlsx - Parc)"
        Public Shared HONY__Export_Amiante As String = "HONY : Export Amiante"
        Public Shared HONY__Export_DPE As String = "HONY : Export DPE"
        Public Shared PRODIAG__Export As String = "PRODIAG : Export"
        Public Shared ABExpertises__Export As String = "ABExpertises : Export"
        Public Shared DEvidence__ZIP As String = "DEvidence : ZIP"
        Public Shared CITAE__ZIP As String = "CITAE : ZIP"
        Public Shared OMPatrice__Export As String = "OMPatrice : Export"
        Public Shared DPPExpertHome__Export As String = "DPPExpertHome : Export DPE"

        Public Shared TUVSUD__Export_DPE1OPAC73 As String = "TuvSud : Export DPE (OPAC 73)"
        Public Shared TUVSUD__Export_DPE2IRA As String = "TuvSud : Export DPE (IRA)"

        Public Shared CASBA__DPE As String = "CASBA : Export DPE"
        Public Shared BureauVeritas__DPE As String = "Bureau Veritas : Export DPE"
        Public Shared BTP__DPE As String = "BTP Consultant : Export DPE"

        Public Shared ID6571__DPE As String = "ID6571 : Export DPE"

        ''' <summary>
        ''' The variants of this prefix differ only by their digits, and those digits are text: an
        ''' ordinal sort puts ": 10" and ": 11" before ": 2", because '1' sorts before '2'.
        ''' </summary>
        Public Shared BELNOTIX__01 As String = "BELNOTIX : 1"
        Public Shared BELNOTIX__02 As String = "BELNOTIX : 2"
        Public Shared BELNOTIX__03 As String = "BELNOTIX : 3"
        Public Shared Antilope__Export As String = "Antilope : Export"

        Public Shared BELNOTIX__04 As String = "BELNOTIX : 4"
        Public Shared BELNOTIX__05 As String = "BELNOTIX : 5"
        Public Shared BELNOTIX__06 As String = "BELNOTIX : 6"
        Public Shared BELNOTIX__07 As String = "BELNOTIX : 7"
        Public Shared BELNOTIX__08 As String = "BELNOTIX : 8"
        Public Shared BELNOTIX__09 As String = "BELNOTIX : 9"
        ''' <summary>
        ''' A non-numeric variant of the same prefix is declared between 9 and 10, so declaration
        ''' order does not follow the numbers.
        ''' </summary>
        Public Shared BELNOTIX__Polygone_DPE As String = "BELNOTIX : Polygone DPE"
        Public Shared BELNOTIX__10 As String = "BELNOTIX : 10"
        Public Shared BELNOTIX__11 As String = "BELNOTIX : 11"

        Public Shared CETEBAT__Export As String = "CETEBAT : Export"
        Public Shared Ingediag__Export_Amiante As String = "InGeDiag : Export Amiante"
        Public Shared Ingediag__Export_DPE As String = "InGeDiag : Export DPE"
        Public Shared Edifiance__Amiante As String = "EDIFIANCE : Amiante"
        Public Shared Edifiance__IDFHabitat As String = "EDIFIANCE : IDFHabitat"
        Public Shared Edifiance__Export_ODM As String = "EDIFIANCE : Export ODM"
        Public Shared GlobalEXPERTISE__APrvlt As String = "GlobalEXPERTISE : A Prévoir"
        Public Shared GlobalEXPERTISE__Arras As String = "GlobalEXPERTISE : Arras"
        Public Shared GlobalEXPERTISE__BDC_DPE As String = "GlobalEXPERTISE : BDC DPE"

        Public Shared FranceDignostics__Export As String = "FRANCE DIAGNOSTICS : Export"
        Public Shared ABConseil__Export As String = "ABConseil : Export"

        '---- Nom du fichier d'import
        Public Shared Evnoto__Logirem_Amiante As String = "Evnoto - Logirem - Amiante"
        ''' <summary>
        ''' The Evnoto import names separate their parts with " - " rather than the " : " used by
        ''' most export names. Code that splits on " : " will not find a vendor part here.
        ''' </summary>
        Public Shared Evnoto__Logirem_PDF As String = "Evnoto - Logirem - PDF"
        ''' <summary>
        ''' These two texts have one " - " and so split into two parts, where the previous two split
        ''' into three; code that reads the parts by position must allow for both counts.
        ''' </summary>
        Public Shared Evnoto__Habitat13 As String = "Evnoto - Habitat13"
        Public Shared Evnoto__Habitat77 As String = "Evnoto - Habitat77"
        Public Shared Evnoto__SyntheseDPE As String = "Evnoto - Synthèse DPE"
        ''' <summary>
        ''' Although it lies in the import-name section, this entry goes back to the " : " form.
        ''' </summary>
        Public Shared SLTP__Amiante_HAP As String = "SLTP : Amiante et HAP"

        Public Shared BATISEXPERT__DPE_Sarthe_Habitat As String = "BATISEXPERT : DPE Sarthe Habitat"
        Public Shared BATISEXPERT__CDC_HABITAT As String = "BATISEXPERT : CDC HABITAT"
        Public Shared BATISEXPERT__DPE_CLIENT As String = "BATISEXPERT : DPE Client"
        Public Shared BATISEXPERT__Amiante_CLIENT As String = "BATISEXPERT : Amiante Client"
        Public Shared Novodiag__Export_Anomalies As String = "NOVODIAG : Export anomalies amiante"
        Public Shared MairieStHerblain__Export_Fiche_Travaux As String = "Mairie St Herblain"

        ''' <summary>
        ''' The parenthesised file kind (csv, xml, csv) is part of each text in this group, so it
        ''' must be included when matching.
        ''' </summary>
        Public Shared Cepari__DPECSV As String = "Cepari : DPE (csv)"
        Public Shared Cepari__Amiante As String = "Cepari : Amiante (xml)"
        Public Shared Cepari__Plomb As String = "Cepari : Plomb (csv)"

        ''' <summary>
        ''' Every text in this group starts with the same prefix followed by " : ".
        ''' </summary>
        Public Shared Patrimoine__SFG_SOPRA As String = "Patrimoine : SFG-SOPRA"
        Public Shared Patrimoine__Standard As String = "Patrimoine : Standard"
        Public Shared Patrimoine__Fentalia As String = "Patrimoine : Fentalia"
        Public Shared Patrimoine__MC As String = "Patrimoine : M&C"
        Public Shared Patrimoine__Evnoto_TDiag As String = "Patrimoine : Evnoto-TDiag"
        ''' <summary>
        ''' The old and new Evnoto Divers names differ only by "(CQPF)". Both are kept, so removing
        ''' the suffix would make the two texts equal.
        ''' </summary>
        Public Shared Patrimoine__Evnoto_Divers_old As String = "Patrimoine : Evnoto Divers (CQPF)"
        Public Shared Patrimoine__Evnoto_Divers_new As String = "Patrimoine : Evnoto Divers"
        Public Shared Patrimoine__Belnotix_DPE As String = "Patrimoine : Belnotix DPE"
        Public Shared Patrimoine__Belnotix_GAZ As String = "Patrimoine : Belnotix GAZ"
        Public Shared Patrimoine__Chevalier_AmPB As String = "Patrimoine : Chevalier (Amiante Plomb)"
        Public Shared Patrimoine__PAGOMA As String = "Patrimoine : PAGOMA"
        Public Shared Patrimoine__CDIM_TDiag_Amiante As String = "Patrimoine : CDIM-TDiag Amiante"
        ''' <summary>
        ''' This text contains " : " twice: splitting at the first occurrence gives the prefix plus
        ''' a rest that is itself in prefix : detail form, while splitting at every occurrence gives
        ''' three parts.
        ''' </summary>
        Public Shared Patrimoine__TuvSud_DPE As String = "Patrimoine : TuvSud : Export DPE"

        ''' <summary>
        ''' The prefix holds an inner space, so splitting on a single space breaks it into two
        ''' pieces.
        ''' </summary>
        Public Shared OPAC73__Export As String = "OPAC 73 : Export"


        Public Shared NMH__Export As String = "NMH : Export"
        Public Shared LNH__Export As String = "LNH : Export"
        Public Shared ICF__Export As String = "ICF : Export"

        Public Shared HABITAT__1 As String = "HABITAT : 1"
        Public Shared HABITAT__DPE As String = "HABITAT : DPE"

        ''' <summary>
        ''' The two Meuse texts differ only in the last word inside the parentheses.
        ''' </summary>
        Public Shared OPH__Meuse_text As String = "OPH : Meuse (amiante - text)"
        Public Shared OPH__Meuse_Xls As String = "OPH : Meuse (amiante - xls)"
        Public Shared OPH__OISE_HABITAT As String = "OPH : OISE HABITAT"
        Public Shared OPH__LOGEAL1 As String = "OPH : LOGEAL1"
        Public Shared OPH__LOGEAL2 As String = "OPH : LOGEAL2"
        Public Shared OPH__SIA As String = "OPH : SIA"
        Public Shared OPH__LMH As String = "OPH : LMH"

        ''' <summary>
        ''' The field names switch between Stat_ and Stats_ while the texts all start with the same
        ''' word, so the names do not follow one pattern.
        ''' </summary>
        Public Shared Stat_Infiltro As String = "Statistiques : Infiltro"
        Public Shared Stat_Empoussierement As String = "Statistiques : Empoussierement"
        Public Shared Stat_Emp_DGS_SCOLA As String = "Statistiques : Emp DGS SCOLA"
        Public Shared Stats_Radon As String = "Statistiques : Radon"
        Public Shared Stats_Meuble As String = "Statistiques : Meuble"
        Public Shared Notaire_Ralbenex As String = "Notaire : Ralbenex"
        Public Shared Notaire_Cytenor_XSD As String = "Notaire : Cytenor-XSD"
        Public Shared Notaire_Cytenor As String = "Notaire : Cytenor"
        ''' <summary>
        ''' This text has no separator, so splitting it on " : " yields a single part, the whole
        ''' string.
        ''' </summary>
        Public Shared LABOCEA As String = "LABOCEA"
        Public Shared FIDI_XML As String = "FIDI : XML"

        ''' <summary>
        ''' Only the first entry of this group has no parenthesised suffix. Its field name mentions
        ''' a kind that the text does not.
        ''' </summary>
        Public Shared DIAGINFO_ZIP_Amiante As String = "DIAGINFO : ZIP"
        Public Shared DIAGINFO_ZIP_AmianteAPTVX As String = "DIAGINFO : ZIP (Amiante - APTVX)"
        Public Shared DIAGINFO_ZIP_elec As String = "DIAGINFO : ZIP (Elec)"
        Public Shared DIAGINFO_ZIP_gaz As String = "DIAGINFO : ZIP (Gaz)"
        Public Shared DIAGINFO_ZIP_DPE As String = "DIAGINFO : ZIP (DPE)"
        Public Shared DIAGINFO_ZIP_Plomb As String = "DIAGINFO : ZIP (Plomb)"
        Public Shared DIAGINFO_ZIP_COMPLET As String = "DIAGINFO : ZIP (COMPLET)"

        Public Shared SOGELINK_ZIP As String = "SOGELINK : ZIP"
        Public Shared Export_Grenoble_Habitat As String = "Export Grenoble Habitat"
        ''' <summary>
        ''' This prefix is upper case, while the earlier csv/xml group with the same letters is
        ''' mixed case, so a case-sensitive comparison of the prefixes treats them as different.
        ''' </summary>
        Public Shared Cepari_ZIP As String = "CEPARI : ZIP"
        ''' <summary>
        ''' These texts carry both separators, " - " inside the prefix and " : " after it, so
        ''' splitting on " - " first and splitting on " : " first give different parts.
        ''' </summary>
        Public Shared OPH__Cassiopae_XML_AmPbElecGaz_Dematerialise As String = "OPH - Cassiopae : XML - AmPbElecGaz (Dematérialisé)"
        Public Shared OPH__Cassiopae_XML_AmPbElecGaz_SimpleZIP As String = "OPH - Cassiopae : XML - AmPbElecGaz (simple zip)"
        Public Shared OPH__Cassiopae_CSV_Dpe_Dematerialise As String = "OPH - Cassiopae : CSV - DPE (Dematérialisé)"
        Public Shared OPH__Cassiopae_CSV_Dpe_SimpleZIP As String = "OPH - Cassiopae : CSV - DPE (simple zip)"

        ''' <summary>
        ''' The leading words in this group differ: one has a single word, the others differ in the
        ''' case of the second word, and one has a different phrase. A case-sensitive test against
        ''' one leading phrase therefore matches only some entries.
        ''' </summary>
        Public Shared Registre_Stats_IKm As String = "Registre : Stats Ikm"
        Public Shared Registre_Stats_PlombASN As String = "Registre et Statistiques : Plomb (ASN)"
        Public Shared Registre_Stats_Amiante As String = "Registre et statistiques : Amiante"
        Public Shared Registre_Stats_Certif As String = "Registre et exports certif' : Amiante"
        Public Shared Registre_Stats_SI_Amiante_DeclarationA As String = "Registre et statistiques : S.I. Amiante (déclaration A)"
        ''' <summary>
        ''' This text holds "&amp;", an apostrophe-free accented letter and parentheses, so any
        ''' output that escapes or re-encodes the texts has to handle those characters.
        ''' </summary>
        Public Shared Registre_Stats_SI_Amiante_MLAD As String = "Registre et statistiques : S.I. Amiante & Plomb (déclaration MLAD)"
    End Class
End Namespace
