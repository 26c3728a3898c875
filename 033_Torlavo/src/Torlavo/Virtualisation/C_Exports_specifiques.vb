' Declares a catalogue of shared String fields, one per named export entry, grouped loosely by
' diagnostic subject (Amiante, DPE, Gaz, Plomb) and by recipient. Each field is set by passing H
' two string literals: an underscore-joined key token and a readable French label. The class has
' no methods. Every value is fixed by its initializer the first time the type is used, in the
' order the lines appear. Nothing here links one field to another, so each line can be read and
' edited on its own.
Namespace Torlavo.Virtualisation
    ''' <summary>
    ''' Friend limits these Public Shared fields to the declaring assembly. The fields are not
    ''' ReadOnly, so an assignment anywhere in that assembly replaces the value for every later
    ''' reader in the same application domain. If any H call throws during initialisation, the
    ''' runtime raises TypeInitializationException, and the class stays unusable for that
    ''' application domain.
    ''' </summary>
    Friend Class C_Exports_specifiques
        ''' <summary>
        ''' The key token and the field name are separate literals. Most keys drop the Export_
        ''' prefix, and renaming a field never changes the string H receives.
        ''' </summary>
        Public Shared Export_ADX_Amiante_Simple As String = H("ADX_Amiante_Simple", "Amiante (entrée simple)")
        Public Shared Export_ADX_Amiante_Complet As String = H("ADX_Amiante_Complet", "Amiante (entrée complète)")
        ''' <summary>
        ''' The key suffixes Conclusion and CCTP do not match the simple/complete wording of the
        ''' labels, so neither the label nor the key can be derived from the other.
        ''' </summary>
        Public Shared Export_ADX_DPE_Conclusion As String = H("ADX_DPE_Conclusion", "DPE (entrée simple)")
        Public Shared Export_ADX_DPE_CCTP As String = H("ADX_DPE_CCTP", "DPE (entrée complète)")
        Public Shared Export_ADX_GAZ_ELEC As String = H("ADX_GAZ_ELEC", "ADX Combiné Gaz-Electricité")
        Public Shared Export_ADX_Amiante_Fiche_Exposition As String = H("ADX_Amiante_Fiche_Exposition", "ADX Avec Fiche d'exposition au bruit")
        ''' <summary>
        ''' In the ClientSpe series, the number in the field name matches the number after ADX in
        ''' the label. For example, ClientSpe3 pairs with the label prefix ADX3.
        ''' </summary>
        Public Shared Export_ADX_ClientSpe1 As String = H("ADX_ClientSpe1", "ADX1 - OK Immo (GES etc)")
        Public Shared Export_ADX_ClientSpe2_GAZELEC As String = H("ADX_ClientSpe2_GAZELEC", "ADX2 - Gaz Elec OK Immo")
        Public Shared Export_ADX_ClientSpe3_Yxime As String = H("ADX_ClientSpe3_Yxime", "ADX3 - Yxime")
        Public Shared Export_ADX_ClientSpe4_LesResidences As String = H("ADX_ClientSpe4_LesResidences", "ADX4 - Les Residences")
        Public Shared Export_ADX_ClientSpe5_BSH As String = H("ADX_ClientSpe5_BSH", "ADX5 - BSH")
        Public Shared Export_ADX_ClientSpe6_QUEVILLY As String = H("ADX_ClientSpe6_QUEVILLY", "ADX6 - QUEVILLY")
        Public Shared Export_ADX_ClientSpe7_Amiante As String = H("ADX_ClientSpe7_Amiante", "ADX7 - Amiante")
        ''' <summary>
        ''' From here, labels start with XML and then name a recipient. ZIP shows up sometimes in
        ''' the key and sometimes only in the label, so neither one alone tells the output format.
        ''' </summary>
        Public Shared Export_ADX_ClientVillogis_ZIP As String = H("ADX_ClientVillogis_ZIP", "XML Villogis DPE + ZIP")
        Public Shared Export_ADX_Orvitis_Amiante As String = H("ADX_Orvitis_Amiante", "XML Orvitis Amiante")
        Public Shared Export_ADX_Alceane_DPE As String = H("ADX_Alceane_DPE", "XML Alceane DPE")
        Public Shared Export_ADX_Harmonie_Habitat As String = H("ADX_Harmonie_Habitat", "XML Harmonie Habitat")
        ''' <summary>
        ''' The key ends in _1 while the field name has no suffix. The Grand Est and Intent entries
        ''' below follow the same pattern.
        ''' </summary>
        Public Shared Export_ADX_SEMMARIS As String = H("ADX_SEMMARIS_1", "XML Semmaris 1")
        Public Shared Export_ADX_Toit_Et_Joie As String = H("ADX_Toit_Et_Joie", "XML Toit et joie")
        Public Shared Export_ADX_Clesence As String = H("ADX_Clesence", "XML Clesence")
        Public Shared Export_ADX_Sequens As String = H("ADX_Sequens", "XML Sequens")
        Public Shared Export_ADX_Geoamiante As String = H("ADX_Geoamiante", "XML Geoamiante")
        Public Shared Export_ADX_La_Rochelle As String = H("ADX_La_Rochelle", "XML La Rochelle")
        Public Shared Export_ADX_Grand_Est As String = H("ADX_Grand_Est_1", "XML Grand Est")
        Public Shared Export_ADX_Intent As String = H("ADX_Intent_1", "XML avec macro Intent Arcachon")
        Public Shared Export_ADX_Domanys As String = H("ADX_Domanys", "XML Domanys")
        Public Shared Export_ADX_FinistereHabitat As String = H("ADX_FinistereHabitat", "XML OPH Finistère Habitat")
        Public Shared Export_ADX_Empoussierement As String = H("ADX_Empoussierement", "XML Amiante (Empoussierement)")
        ''' <summary>
        ''' Keys from here on no longer share the ADX_ prefix, so the start of a key does not tell
        ''' which block of fields it belongs to.
        ''' </summary>
        Public Shared Export_DPE_Complet As String = H("DPE_Complet", "DPE (ADEME complet)")
        Public Shared Export_DPE_SDISIMP As String = H("DPE_SDISIMP", "XLS Casitam Sdisimp")
        Public Shared Export_HAP_Diamatys As String = H("Export_HAP_Diamatys", "Diamatys")
        ''' <summary>
        ''' The key starts with RapportsTorlavoDPE2009 and ends with the recipient in lower case, so
        ''' searching for the field name text will not find the key.
        ''' </summary>
        Public Shared Export_Legimetrie_DPE As String = H("RapportsTorlavoDPE2009_legimetrie", "DPE 2009 Legimetrie")
        Public Shared Export_COEFDIAG_DPE As String = H("COEFDIAG_DPE", "DPE 2017 COEFDIAG")
        Public Shared Export_ACE_EXPERTISES_1_Amiante As String = H("ACE_Expertises_1_Amiante", "ACE EXPERTISES Amiante")
        Public Shared Export_ACE_EXPERTISES_2_Amiante_Plus As String = H("ACE_Expertises_2_Amiante_Plus", "ACE EXPERTISES Amiante Plus")
        ''' <summary>
        ''' This pair differs only by XML_ versus ZIP_ at the start of the key and by (ZIP) in the
        ''' label. Each half is a separate literal, so editing one leaves the other untouched.
        ''' </summary>
        Public Shared Export_DIAPRIM As String = H("XML_Simple_Export_Diaprim_Amiante", "DIAPRIM")
        Public Shared Export_ZIP_DIAPRIM As String = H("ZIP_Simple_Export_Diaprim_Amiante", "DIAPRIM (ZIP)")
        Public Shared Export_ANAPLOMB_Export_Amiante As String = H("XML_Export_Anaplomb_Amiante", "Xml Anaplomb/Diagimmo Amiante")
        Public Shared Export_HONY_Amiante As String = H("HONY_Amiante", "HONY Amiante (Xml)")
        Public Shared Export_HONY_DPE As String = H("HONY_DPE", "HONY DPE (Xml)")
        Public Shared Export_ARCALIA As String = H("ARCALIA", "ARCALIA (Xml)")
        Public Shared Export_Expertimmo As String = H("EXPERTIMMO", "EXPERTIMMO (Xml)")
        Public Shared Export_IN_AURIS As String = H("IN_AURIS", "IN-AURIS (Xml)")
        ''' <summary>
        ''' Here the ZIP_ key carries the Amiante label and the plain key carries the DPE label,
        ''' although both labels say Zip. The subject comes from the label, not from the key.
        ''' </summary>
        Public Shared Export_ZIP_AADENA As String = H("ZIP_AADENA", "Aadena Amiante (Zip)")
        Public Shared Export_AADENA As String = H("AADENA", "Aadena DPE (Zip)")
        Public Shared Export_PRODIAG As String = H("PRODIAG", "PRODIAG (Xml)")
        Public Shared Export_Ab_expertises As String = H("Ab_expertises", "AB EXPERTISES (Xml)")
        Public Shared Export_ZIP_DEvidence As String = H("ZIP_DEvidence", "DEVIDENCE (Zip)")
        Public Shared Export_ZIP_CITAE As String = H("ZIP_CITAE", "CITAE (XML + ZIP)")
        Public Shared Export_ZIP_OM_Patrice As String = H("ZIP_OM_Patrice", "O'M Patrice (XML + ZIP)")
        Public Shared Export_CETEBAT_ODM As String = H("xml_CETEBAT", "CETEBAT Ouverture de porte (XML)")
        Public Shared Export_Ingediag_Amiante As String = H("Ingediag_Amiante", "INGEDIAG Amiante (XML)")
        Public Shared Export_Ingediag_DPE As String = H("Ingediag_DPE", "INGEDIAG DPE (XML)")
        Public Shared Export_Edifiance_Amiante As String = H("Edifiance_Amiante", "Edifiance Amiante (XML)")
        Public Shared Export_ZIP_Edifiance_IDFHabitat As String = H("ZIP_Edifiance_IDFHabitat", "Edifiance IDFHABITAT (zip)")
        Public Shared Export_Edifiance_ODM As String = H("Edifiance_ODM", "Edifiance ODM (XML)")
        ''' <summary>
        ''' These three entries share one prefix in both field and key. They are told apart only by
        ''' the last segment of the key.
        ''' </summary>
        Public Shared Export_GLOBAL_EXPERTISE_APrvlt As String = H("GLOBAL_EXPERTISE_APrvlt", "GLOBAL EXPERTISE (XML APPROVITIONNEMENT)")
        Public Shared Export_GLOBAL_EXPERTISE_Arras As String = H("GLOBAL_EXPERTISE_Arras", "GLOBAL EXPERTISE (XML Arras)")
        Public Shared Export_GLOBAL_EXPERTISE_BDC_DPE As String = H("GLOBAL_EXPERTISE_BDC_DPE", "GLOBAL EXPERTISE (XML BDC DPE)")
        Public Shared Export_ZIP_France_Dignostics As String = H("France_Dignostics_ZIP", "France Diagnostics (XML + ZIP)")
        ''' <summary>
        ''' The Evnoto entries also share a prefix. The one ending in _PDF is labelled as a PDF
        ''' output rather than XML.
        ''' </summary>
        Public Shared Export_Evnoto_Logirem_Amiante As String = H("Evnoto_Logirem_Amiante", "EVNOTO LOGIREM (XML Amiante)")
        Public Shared Export_Evnoto_Logirem_PDF As String = H("Evnoto_Logirem_PDF", "EVNOTO LOGIREM (OPF PDF)")
        Public Shared Export_Evnoto_Habitat13 As String = H("Evnoto_Habitat13", "EVNOTO Habitat 13 (XML)")
        Public Shared Export_Evnoto_Habitat77 As String = H("Evnoto_Habitat77", "EVNOTO Habitat 77 (XML)")
        Public Shared Export_Evnoto_SyntheseDPE As String = H("Evnoto_SyntheseDPE", "EVNOTO Synthèse DPE (XML)")
        Public Shared Export_SLTP_Amiante_HAP As String = H("SLTP_Amiante_HAP", "SLTP")
        ''' <summary>
        ''' The BATISEXPERT_ prefix appears in every key of this group, but not every label repeats
        ''' it. The label alone does not show which group an entry belongs to.
        ''' </summary>
        Public Shared Export_BATISEXPERT_DPE_Sarthe_Habitat As String = H("BATISEXPERT_DPE_Sarthe_Habitat", "BatisExpert Sarthe Habitat")
        Public Shared Export_BATISEXPERT_CDC_HABITAT As String = H("BATISEXPERT_CDC_Habitat", "CDC Habitat")
        Public Shared Export_BATISEXPERT_DPE_Client As String = H("BATISEXPERT_DPE_Client", "Batisexpert (DPE Weka)")
        Public Shared Export_BATISEXPERT_AMIANTE_Client As String = H("BATISEXPERT_AMIANTE_Client", "Batisexpert (Amiante Weka")
        Public Shared Export_Novodiag_Excel_Liste_Anomalies As String = H("Novodiag_Excel_Liste_Anomalies", "NOVODIAG Fiches Anomalies")
        Public Shared Export_MairieStHerblain_Fiche_Travaux As String = H("MairieStHerblain_Fiche_Travaux", "Geoamiante (Saint_herblain)")
        Public Shared Export_DPPExpertHome As String = H("DPPExpertHome", "DPPExpertHome")
        ''' <summary>
        ''' These two keys share a prefix and differ by DPE1 and DPE2, numbers that the labels do
        ''' not carry.
        ''' </summary>
        Public Shared Export_TUVSUD_DPE1OPAC73 As String = H("TUVSUD_DPE1OPAC73", "OPAC 73 TUV SUD")
        Public Shared Export_TUVSUD_DPE2IRA As String = H("TUVSUD_DPE2IRA", "IRA TUV SUD")
        Public Shared Export_ZIP_CASBA As String = H("ZIP_CASBA", "XML CASBA (ZIP)")
        Public Shared Export_DPE_BureauVeritas As String = H("DPE_BureauVeritas", "DPE_BureauVeritas")
        ''' <summary>
        ''' The key DPE_5dimm shares no word with the field name or label beyond DPE, so searching
        ''' for BTP will not find it.
        ''' </summary>
        Public Shared Export_DPE_BTP As String = H("DPE_5dimm", "DPE BTP")
        Public Shared Export_ID6571_DPE As String = H("ID6571_DPE", "ID6571 DPE")
        ''' <summary>
        ''' The Belnotix group runs over the following lines and is broken once by an unrelated
        ''' entry. Its members are tied together only by the shared prefix, not by any structure in
        ''' this class.
        ''' </summary>
        Public Shared Export_Belnotix_DPE_CSV As String = H("Belnotix_DPE_CSV", "BELNOTIX DPE (CSV)")
        Public Shared Export_Belnotix_XML As String = H("Belnotix_XML", "BELNOTIX XML")
        Public Shared Export_Belnotix_DPE_OPAC As String = H("Belnotix_DPE_OPAC", "BELNOTIX OPAC DPE")
        Public Shared Export_Belnotix_SDH As String = H("Belnotix_SDH", "BELNOTIX SDH")
        Public Shared Export_Belnotix_SDH_Amiante As String = H("Belnotix_SDH_Amiante", "BELNOTIX SDH Amiante")
        Public Shared Export_Belnotix_Exposition As String = H("Belnotix_Exposition", "BELNOTIX Fiche exposition au bruit")
        Public Shared Export_ZIP_Antilope As String = H("ZIP_ANTILOPE", "Antilope")
        Public Shared Export_Belnotix_Polygone_DPE As String = H("Belnotix_Polygone_DPE", "BELNOTIX Polygone DPE")
        Public Shared Export_Belnotix_RapportAMF As String = H("Belnotix_RapportAMF", "BELNOTIX Rapport AMF")
        Public Shared Export_Belnotix_Rapport_Amiante_CSV As String = H("Belnotix_Rapport_Amiante_CSV", "BELNOTIX Rapport Amiante (XML)")
        Public Shared Export_Belnotix_Agence_Grenoble As String = H("Belnotix_Agence_Grenoble", "BELNOTIX Agence Grenoble")
        Public Shared Export_Belnotix_DPE_PARIS_HABITAT As String = H("Belnotix_DPE_PARIS_HABITAT", "BELNOTIX DPE PARIS HABITAT")
        Public Shared Export_Belnotix_HAP As String = H("Belnotix_HAP", "BELNOTIX HAP")
        ''' <summary>
        ''' The Patrimoine entries share a key prefix. Several of their labels list many recipients
        ''' separated by commas, so one key stands for a set of recipients.
        ''' </summary>
        Public Shared Export_Patrimoine_SFG_SOPRA As String = H("Patrimoine_SFG_SOPRA", "SFG SOPRA (xml)")
        Public Shared Export_Patrimoine_MC As String = H("Patrimoine_MC", "M&C (xml)")
        Public Shared Export_Patrimoine_Standard As String = H("Patrimoine_Standard", "AUSF, Aliamentation, Chemis., ERCOGNA, GIDIAG, O'district DPE, SOLETAMIANTE (xml)")
        Public Shared Export_Patrimoine_Fentalia As String = H("Patrimoine_Fentalia", "FentaLia (xls)")
        Public Shared Export_Patrimoine_Evnoto_TDiag As String = H("Patrimoine_Evnoto_TDiag", "T_Diag(xml)")
        ''' <summary>
        ''' This pair differs only by _Old and _New at the end of the key. One recipient name
        ''' appears both in this label and in the Patrimoine_Standard label, so a search of labels
        ''' by recipient name can match more than one entry.
        ''' </summary>
        Public Shared Export_Patrimoine_Evnoto_Divers_Old As String = H("Patrimoine_Evnoto_Divers_Old", "Aliamentation, Avenir, Tiradiag, Diagamant, Patrimiag, IMOdiag AIS2i, Geodim, Hermitage Diagonales DEKRA, Colibri, Syneranov, Logimer, Promirail, Campa, Vezam, Zest Diagnostic, Inoédis, Demosthene (xm)")
        Public Shared Export_Patrimoine_Evnoto_Divers_New As String = H("Patrimoine_Evnoto_Divers_New", "Loire_Haute Loire Habitat, Nord Isere, Alliade Habitat, Poitiers Habitat, NOVODIAG, Maif Social, Imo, Habitat 72, Sagec, Etude Imopar, Normanvel(xml)")
        Public Shared Export_Patrimoine_PAGOMA As String = H("Patrimoine_PAGOMA", "PAGOMA (xls-xml)")
        Public Shared Export_Patrimoine_Belnotix_DPE As String = H("Patrimoine_Belnotix_DPE", "Belnotix DPE, Géoamiante,OPAC Montpellier, IN_SITU_Ardonat (xml)")
        Public Shared Export_Patrimoine_Belnotix_GAZ As String = H("Patrimoine_Belnotix_GAZ", "Belnotix GAZ (xml)")
        Public Shared Export_Patrimoine_Chevalier As String = H("Patrimoine_Chevalier", "Blots Petite Ceinture (xml)")
        Public Shared Export_Patrimoine_CDIM_TDiag_Amiante As String = H("Patrimoine_CDIM_TDiag_Amiante", "CDIM TDiag Amiante")
        Public Shared Export_Patrimoine_TuvSud_DPE As String = H("Patrimoine_TuvSud_DPE", "TuvSud DPE (xml)")
        ''' <summary>
        ''' From here, short entries use keys equal or close to their field names without the
        ''' Export_ prefix.
        ''' </summary>
        Public Shared Export_OPAC_73 As String = H("OPAC_73", "OPAC_73")
        Public Shared Export_NMH As String = H("NMH", "XML NMH")
        Public Shared Export_LNH As String = H("LNH", "XML LNH")
        Public Shared Export_ICF As String = H("ICF", "XML ICF")
        Public Shared Export_HABITAT As String = H("HABITAT", "XML Habitat")
        Public Shared Export_HABITAT_DPE As String = H("HABITAT_DPE", "XML Habitat (DPE)")
        ''' <summary>
        ''' The OPH entries name the format in both key and label, Texte or Excel versus Txt or Xls.
        ''' The Oise key ends in _Texte, while its field name does not.
        ''' </summary>
        Public Shared Export_OPH_Meuse_Texte As String = H("OPH_Meuse_Texte", "OPH Meuse (Txt)")
        Public Shared Export_OPH_Meuse_Excel As String = H("OPH_Meuse_Excel", "OPH Meuse (Xls)")
        Public Shared Export_OPH_OISE_HABITAT As String = H("OPH_OISE_HABITAT_Texte", "OPH Oise Habitat (Txt)")
        ''' <summary>
        ''' This pair repeats the ZIP_ split seen earlier: same recipient, one key with ZIP_ and a
        ''' label that adds Zip.
        ''' </summary>
        Public Shared Export_ZIP_OPH_LOGEAL As String = H("ZIP_OPH_LOGEAL", "OPH Logéal (Txt + Zip)")
        Public Shared Export_OPH_LOGEAL As String = H("OPH_LOGEAL", "OPH Logéal (Txt)")
        Public Shared Export_ZIP_SIA As String = H("ZIP_SIA", "SIA (Txt + Zip)")
        Public Shared Export_ZIP_LMH As String = H("ZIP_LMH", "LMH (Txt + Zip)")
        ''' <summary>
        ''' The field name and key are spelled differently, so a text search for one will not find
        ''' the other.
        ''' </summary>
        Public Shared Excel_LABOCEA As String = H("Excel_Laboceca", "Excel chez LABOCEA (CPL Verifs partie)")

        ''' <summary>
        ''' The first fields of this block drop the Export_ prefix and start with their format, XML_
        ''' or ZIP_. The same token also begins the key.
        ''' </summary>
        Public Shared XML_FIDI As String = H("XML_FIDI", "XML Ralbenex")
        ''' <summary>
        ''' The DIAGINFO series has one entry per diagnostic subject plus a COMPLET entry. Each key
        ''' matches its field name exactly.
        ''' </summary>
        Public Shared ZIP_DIAGINFO_Amiante As String = H("ZIP_DIAGINFO_Amiante", "DIAGINFO Amiante")
        Public Shared ZIP_DIAGINFO_AmianteAPTVX As String = H("ZIP_DIAGINFO_AmianteAPTVX", "DIAGINFO Amiante APTVX")
        Public Shared ZIP_DIAGINFO_elec As String = H("ZIP_DIAGINFO_elec", "DIAGINFO élec")
        Public Shared ZIP_DIAGINFO_gaz As String = H("ZIP_DIAGINFO_gaz", "DIAGINFO gaz")
        Public Shared ZIP_DIAGINFO_Plomb As String = H("ZIP_DIAGINFO_Plomb", "DIAGINFO Plomb")
        Public Shared ZIP_DIAGINFO_DPE As String = H("ZIP_DIAGINFO_DPE", "DIAGINFO DPE")
        Public Shared ZIP_DIAGINFO_COMPLET As String = H("ZIP_DIAGINFO_COMPLET", "DIAGINFO Complet")
        Public Shared ZIP_SOGELINK As String = H("ZIP_SOGELINK", "SOGELINK (xml)")
        Public Shared Export_Grenoble_Habitat As String = H("Export_Grenoble_Habitat", "XML Grenoble Habitat")
        ''' <summary>
        ''' This group mixes key forms: one key starts with ZIP_ and the others with Export_, even
        ''' though two labels also mention ZIP.
        ''' </summary>
        Public Shared Export_ZIP_Cepari As String = H("ZIP_Cepari", "XML Cepari (ZIP)")
        Public Shared Export_DPECSV_Cepari As String = H("Export_DPECSV_Cepari", "Cépari (XLS)")
        Public Shared Export_Amiante_Cepari As String = H("Export_Amiante_Cepari", "Cepari Amiante (XML + ZIP)")
        Public Shared Export_Plomb_Cepari As String = H("Export_Plomb_Cepari", "Cepari Plomb (XML + ZIP)")

        ''' <summary>
        ''' These four entries form a two-by-two grid: CSV DPE or XML Am Pb Gaz Elec, each either
        ''' Dematerialise or SimpleZip. Each key repeats the field name without Export_.
        ''' </summary>
        Public Shared Export_ZIP_Cassiopae_CSV_DPE_Dematerialise As String = H("ZIP_Cassiopae_CSV_DPE_Dematerialise", "Cassiopae CSV DPE dématérialisé")
        Public Shared Export_ZIP_Cassiopae_CSV_DPE_SimpleZip As String = H("ZIP_Cassiopae_CSV_DPE_SimpleZip", "Cassiopae CSV DPE (ZIP simple)")
        Public Shared Export_ZIP_Cassiopae_XML_AmPbGazElec_Dematerialise As String = H("ZIP_Cassiopae_XML_AmPbGazElec_Dematerialise", "Cassiopae XML Am Pb Gaz Elec dématérialisé")
        Public Shared Export_ZIP_Cassiopae_XML_AmPbGazElec_SimpleZip As String = H("ZIP_Cassiopae_XML_AmPbGazElec_SimpleZip", "Cassiopae XML Am Pb Gaz Elec (ZIP simple)")

        ''' <summary>
        ''' The register entries start here. Keys repeat field names exactly, except the DGS SCOLA
        ''' entry, whose field name shortens Empoussierement to Emp.
        ''' </summary>
        Public Shared Excel_Registre_Infiltro As String = H("Excel_Registre_Infiltro", "Registre Infiltro")
        Public Shared Excel_Registre_Empoussierement As String = H("Excel_Registre_Empoussierement", "Registre Empoussierement")
        Public Shared Excel_Registre_Emp_DGS_SCOLA As String = H("Excel_Registre_Empoussierement_DGS_SCOLA", "Registre Empoussierement DGS SCOLA")
        Public Shared Excel_Registre_Radon As String = H("Excel_Registre_Radon", "Registre Radon")
        Public Shared Excel_Registre_Meuble As String = H("Excel_Registre_Meuble", "Registre Meuble")
        ''' <summary>
        ''' The two XML_Notaire entries sit among the register entries but use XML_ rather than
        ''' Excel_ in both field and key.
        ''' </summary>
        Public Shared XML_Notaire_Ralbenex As String = H("XML_Notaire_Ralbenex", "XML Notaire Ralbenex")
        Public Shared XML_Notaire_Cytenor As String = H("XML_Notaire_Cytenor", "XML Notaire Cytenor")
        ''' <summary>
        ''' The Stats entries keep the Excel_Registre_ prefix in field and key. Their labels begin
        ''' with Stats and then name the subject.
        ''' </summary>
        Public Shared Excel_Registre_Stats_IKm As String = H("Excel_Registre_Stats_IKm", "Stats Installations kilométriques")
        Public Shared Excel_Registre_Stats_PlombASN As String = H("Excel_Registre_Stats_PlombASN", "Stats Amiante/Plomb Avant travaux initiaux/ASN")
        Public Shared Excel_Registre_Stats_Amiante As String = H("Excel_Registre_Stats_Amiante", "Stats Amiante établissement Amiante")
        Public Shared Excel_Registre_Stats_Certif As String = H("Excel_Registre_Stats_Certif", "Stats Certification")
        ''' <summary>
        ''' The last two entries share the Stats_SI_Amiante stem and differ only in their final
        ''' segment, DeclarationA or MLAD, which the labels repeat.
        ''' </summary>
        Public Shared Excel_Registre_Stats_SI_Amiante_DeclarationA As String = H("Excel_Registre_Stats_SI_Amiante_DeclarationA", "Stats SI Amiante Déclaration A")
        Public Shared Excel_Registre_Stats_SI_Amiante_MLAD As String = H("Excel_Registre_Stats_SI_Amiante_MLAD", "Stats SI Amiante MLAD")
    End Class
End Namespace
