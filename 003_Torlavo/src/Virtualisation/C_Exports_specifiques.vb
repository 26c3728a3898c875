Namespace Virtualisation
''' <summary>
''' Lookup of the display texts for the customer-specific exports. Being Friend, it is visible only
''' inside this assembly. Every member is a Shared String taken from the member of C_RES with the
''' same name. When an export is added or renamed, the field here and the member in C_RES have to
''' change together, or the build fails on the missing name.
''' </summary>
Friend Class C_Exports_specifiques

    ''' <summary>
    ''' These initializers run once, in the order written, the first time any member of this class
    ''' is used. Each field keeps the text C_RES returned at that moment, so a later change on the
    ''' C_RES side does not reach code that reads these fields. If reading any C_RES member throws
    ''' during that first use, the type fails with a TypeInitializationException. It then stays
    ''' unusable for the rest of the application domain, so one bad entry blocks every export name
    ''' listed here.
    ''' </summary>
    Public Shared Export_ADX_Amiante_Simple As String = C_RES.Export_ADX_Amiante_Simple
    ''' <summary>
    ''' Like every field in this class, this one is Public Shared but not ReadOnly, so any code in
    ''' the assembly can assign it. A value written that way replaces the text for every later
    ''' reader in the application domain, and no lock guards that write.
    ''' </summary>
    Public Shared Export_ADX_Amiante_Complet As String = C_RES.Export_ADX_Amiante_Complet
    ''' <summary>
    ''' No initializer in this class reads another field of the class, only C_RES. Reordering these
    ''' lines therefore changes only the order in which the C_RES members are read, never the value
    ''' any field ends up holding, so sorting or regrouping the lines is harmless as far as this
    ''' class goes.
    ''' </summary>
    Public Shared Export_ADX_DPE_Conclusion As String = C_RES.Export_ADX_DPE_Conclusion
    Public Shared Export_ADX_DPE_CCTP As String = C_RES.Export_ADX_DPE_CCTP
    Public Shared Export_ADX_GAZ_ELEC As String = C_RES.Export_ADX_GAZ_ELEC
    Public Shared Export_ADX_Amiante_Fiche_Exposition As String = C_RES.Export_ADX_Amiante_Fiche_Exposition
    ''' <summary>
    ''' The numbered suffixes in this run (1 to 7) are not an index into anything. Each is an
    ''' independent field, and nothing in this class loops over them or checks that the numbers are
    ''' contiguous. Adding an eighth entry here means one more line plus its matching member in
    ''' C_RES.
    ''' </summary>
    Public Shared Export_ADX_ClientSpe1 As String = C_RES.Export_ADX_ClientSpe1
    Public Shared Export_ADX_ClientSpe2_GAZELEC As String = C_RES.Export_ADX_ClientSpe2_GAZELEC
    Public Shared Export_ADX_ClientSpe3_Yxime As String = C_RES.Export_ADX_ClientSpe3_Yxime
    Public Shared Export_ADX_ClientSpe4_LesResidences As String = C_RES.Export_ADX_ClientSpe4_LesResidences
    Public Shared Export_ADX_ClientSpe5_BSH As String = C_RES.Export_ADX_ClientSpe5_BSH
    Public Shared Export_ADX_ClientSpe6_QUEVILLY As String = C_RES.Export_ADX_ClientSpe6_QUEVILLY
    Public Shared Export_ADX_ClientSpe7_Amiante As String = C_RES.Export_ADX_ClientSpe7_Amiante
    Public Shared Export_ADX_ClientVillogis_ZIP As String = C_RES.Export_ADX_ClientVillogis_ZIP
    Public Shared Export_ADX_Orvitis_Amiante As String = C_RES.Export_ADX_Orvitis_Amiante
    Public Shared Export_ADX_Alceane_DPE As String = C_RES.Export_ADX_Alceane_DPE
    Public Shared Export_ADX_Harmonie_Habitat As String = C_RES.Export_ADX_Harmonie_Habitat
    ''' <summary>
    ''' The class declares no constructor, so Visual Basic supplies a public parameterless one and
    ''' New C_Exports_specifiques() compiles inside the assembly. Such an instance holds no data of
    ''' its own: reading a field through it still returns the one shared value.
    ''' </summary>
    Public Shared Export_ADX_SEMMARIS As String = C_RES.Export_ADX_SEMMARIS
    Public Shared Export_ADX_Toit_Et_Joie As String = C_RES.Export_ADX_Toit_Et_Joie
    Public Shared Export_ADX_Clesence As String = C_RES.Export_ADX_Clesence
    Public Shared Export_ADX_Sequens As String = C_RES.Export_ADX_Sequens
    Public Shared Export_ADX_Geoamiante As String = C_RES.Export_ADX_Geoamiante
    Public Shared Export_ADX_La_Rochelle As String = C_RES.Export_ADX_La_Rochelle
    Public Shared Export_ADX_Grand_Est As String = C_RES.Export_ADX_Grand_Est
    Public Shared Export_ADX_Intent As String = C_RES.Export_ADX_Intent
    Public Shared Export_ADX_Domanys As String = C_RES.Export_ADX_Domanys
    Public Shared Export_ADX_FinistereHabitat As String = C_RES.Export_ADX_FinistereHabitat
    Public Shared Export_ADX_Empoussierement As String = C_RES.Export_ADX_Empoussierement
    ''' <summary>
    ''' If several threads touch the class at the same moment, the runtime lets one of them run all
    ''' the initializers while the others wait until it finishes. This keeps a second thread from
    ''' reading these fields while the first use is still filling them in.
    ''' </summary>
    Public Shared Export_DPE_Complet As String = C_RES.Export_DPE_Complet
    Public Shared Export_DPE_SDISIMP As String = C_RES.Export_DPE_SDISIMP
    Public Shared Export_HAP_Diamatys As String = C_RES.Export_HAP_Diamatys
    Public Shared Export_Legimetrie_DPE As String = C_RES.Export_Legimetrie_DPE
    Public Shared Export_COEFDIAG_DPE As String = C_RES.Export_COEFDIAG_DPE
    Public Shared Export_ACE_EXPERTISES_1_Amiante As String = C_RES.Export_ACE_EXPERTISES_1_Amiante
    Public Shared Export_ACE_EXPERTISES_2_Amiante_Plus As String = C_RES.Export_ACE_EXPERTISES_2_Amiante_Plus
    Public Shared Export_DIAPRIM As String = C_RES.Export_DIAPRIM
    ''' <summary>
    ''' This entry and the one above share a suffix, one with the ZIP_ form and one without. They
    ''' are unrelated fields, each copying its own C_RES member, so editing the text of one leaves
    ''' the other unchanged. The same holds for the other plain and ZIP_ pairs in this class,
    ''' whichever of the two comes first.
    ''' </summary>
    Public Shared Export_ZIP_DIAPRIM As String = C_RES.Export_ZIP_DIAPRIM
    Public Shared Export_ANAPLOMB_Export_Amiante As String = C_RES.Export_ANAPLOMB_Export_Amiante
    Public Shared Export_HONY_Amiante As String = C_RES.Export_HONY_Amiante
    Public Shared Export_HONY_DPE As String = C_RES.Export_HONY_DPE
    Public Shared Export_ARCALIA As String = C_RES.Export_ARCALIA
    Public Shared Export_Expertimmo As String = C_RES.Export_Expertimmo
    Public Shared Export_IN_AURIS As String = C_RES.Export_IN_AURIS
    Public Shared Export_ZIP_AADENA As String = C_RES.Export_ZIP_AADENA
    Public Shared Export_AADENA As String = C_RES.Export_AADENA
    Public Shared Export_PRODIAG As String = C_RES.Export_PRODIAG
    Public Shared Export_Ab_expertises As String = C_RES.Export_Ab_expertises
    Public Shared Export_ZIP_DEvidence As String = C_RES.Export_ZIP_DEvidence
    Public Shared Export_ZIP_CITAE As String = C_RES.Export_ZIP_CITAE
    Public Shared Export_ZIP_OM_Patrice As String = C_RES.Export_ZIP_OM_Patrice
    Public Shared Export_CETEBAT_ODM As String = C_RES.Export_CETEBAT_ODM
    Public Shared Export_Ingediag_Amiante As String = C_RES.Export_Ingediag_Amiante
    Public Shared Export_Ingediag_DPE As String = C_RES.Export_Ingediag_DPE
    Public Shared Export_Edifiance_Amiante As String = C_RES.Export_Edifiance_Amiante
    Public Shared Export_ZIP_Edifiance_IDFHabitat As String = C_RES.Export_ZIP_Edifiance_IDFHabitat
    Public Shared Export_Edifiance_ODM As String = C_RES.Export_Edifiance_ODM
    Public Shared Export_GLOBAL_EXPERTISE_APrvlt As String = C_RES.Export_GLOBAL_EXPERTISE_APrvlt
    Public Shared Export_GLOBAL_EXPERTISE_Arras As String = C_RES.Export_GLOBAL_EXPERTISE_Arras
    Public Shared Export_GLOBAL_EXPERTISE_BDC_DPE As String = C_RES.Export_GLOBAL_EXPERTISE_BDC_DPE
    Public Shared Export_ZIP_France_Dignostics As String = C_RES.Export_ZIP_France_Dignostics
    Public Shared Export_Evnoto_Logirem_Amiante As String = C_RES.Export_Evnoto_Logirem_Amiante
    Public Shared Export_Evnoto_Logirem_PDF As String = C_RES.Export_Evnoto_Logirem_PDF
    Public Shared Export_Evnoto_Habitat13 As String = C_RES.Export_Evnoto_Habitat13
    Public Shared Export_Evnoto_Habitat77 As String = C_RES.Export_Evnoto_Habitat77
    Public Shared Export_Evnoto_SyntheseDPE As String = C_RES.Export_Evnoto_SyntheseDPE
    Public Shared Export_SLTP_Amiante_HAP As String = C_RES.Export_SLTP_Amiante_HAP
    Public Shared Export_BATISEXPERT_DPE_Sarthe_Habitat As String = C_RES.Export_BATISEXPERT_DPE_Sarthe_Habitat
    Public Shared Export_BATISEXPERT_CDC_HABITAT As String = C_RES.Export_BATISEXPERT_CDC_HABITAT
    Public Shared Export_BATISEXPERT_DPE_Client As String = C_RES.Export_BATISEXPERT_DPE_Client
    Public Shared Export_BATISEXPERT_AMIANTE_Client As String = C_RES.Export_BATISEXPERT_AMIANTE_Client
    Public Shared Export_Novodiag_Excel_Liste_Anomalies As String = C_RES.Export_Novodiag_Excel_Liste_Anomalies
    Public Shared Export_MairieStHerblain_Fiche_Travaux As String = C_RES.Export_MairieStHerblain_Fiche_Travaux
    Public Shared Export_DPPExpertHome As String = C_RES.Export_DPPExpertHome
    Public Shared Export_TUVSUD_DPE1OPAC73 As String = C_RES.Export_TUVSUD_DPE1OPAC73
    Public Shared Export_TUVSUD_DPE2IRA As String = C_RES.Export_TUVSUD_DPE2IRA
    Public Shared Export_ZIP_CASBA As String = C_RES.Export_ZIP_CASBA
    Public Shared Export_DPE_BureauVeritas As String = C_RES.Export_DPE_BureauVeritas
    Public Shared Export_DPE_BTP As String = C_RES.Export_DPE_BTP
    Public Shared Export_ID6571_DPE As String = C_RES.Export_ID6571_DPE
    Public Shared Export_Belnotix_DPE_CSV As String = C_RES.Export_Belnotix_DPE_CSV
    Public Shared Export_Belnotix_XML As String = C_RES.Export_Belnotix_XML
    Public Shared Export_Belnotix_DPE_OPAC As String = C_RES.Export_Belnotix_DPE_OPAC
    Public Shared Export_Belnotix_SDH As String = C_RES.Export_Belnotix_SDH
    Public Shared Export_Belnotix_SDH_Amiante As String = C_RES.Export_Belnotix_SDH_Amiante
    Public Shared Export_Belnotix_Exposition As String = C_RES.Export_Belnotix_Exposition
    Public Shared Export_ZIP_Antilope As String = C_RES.Export_ZIP_Antilope
    Public Shared Export_Belnotix_Polygone_DPE As String = C_RES.Export_Belnotix_Polygone_DPE
    Public Shared Export_Belnotix_RapportAMF As String = C_RES.Export_Belnotix_RapportAMF
    Public Shared Export_Belnotix_Rapport_Amiante_CSV As String = C_RES.Export_Belnotix_Rapport_Amiante_CSV
    Public Shared Export_Belnotix_Agence_Grenoble As String = C_RES.Export_Belnotix_Agence_Grenoble
    Public Shared Export_Belnotix_DPE_PARIS_HABITAT As String = C_RES.Export_Belnotix_DPE_PARIS_HABITAT
    Public Shared Export_Belnotix_HAP As String = C_RES.Export_Belnotix_HAP
    ''' <summary>
    ''' Shared prefixes such as Patrimoine_ are only part of each name. The class offers no list,
    ''' dictionary or lookup by prefix, so a caller that needs every entry of one group, for example
    ''' to fill a menu, must name each field itself.
    ''' </summary>
    Public Shared Export_Patrimoine_SFG_SOPRA As String = C_RES.Export_Patrimoine_SFG_SOPRA
    Public Shared Export_Patrimoine_MC As String = C_RES.Export_Patrimoine_MC
    Public Shared Export_Patrimoine_Standard As String = C_RES.Export_Patrimoine_Standard
    Public Shared Export_Patrimoine_Fentalia As String = C_RES.Export_Patrimoine_Fentalia
    Public Shared Export_Patrimoine_Evnoto_TDiag As String = C_RES.Export_Patrimoine_Evnoto_TDiag
    Public Shared Export_Patrimoine_Evnoto_Divers_Old As String = C_RES.Export_Patrimoine_Evnoto_Divers_Old
    ''' <summary>
    ''' This field and the one above it differ only by an Old and New suffix. Both are initialized
    ''' and kept side by side, and nothing in this class chooses between them.
    ''' </summary>
    Public Shared Export_Patrimoine_Evnoto_Divers_New As String = C_RES.Export_Patrimoine_Evnoto_Divers_New
    Public Shared Export_Patrimoine_PAGOMA As String = C_RES.Export_Patrimoine_PAGOMA
    Public Shared Export_Patrimoine_Belnotix_DPE As String = C_RES.Export_Patrimoine_Belnotix_DPE
    Public Shared Export_Patrimoine_Belnotix_GAZ As String = C_RES.Export_Patrimoine_Belnotix_GAZ
    Public Shared Export_Patrimoine_Chevalier As String = C_RES.Export_Patrimoine_Chevalier
    Public Shared Export_Patrimoine_CDIM_TDiag_Amiante As String = C_RES.Export_Patrimoine_CDIM_TDiag_Amiante
    Public Shared Export_Patrimoine_TuvSud_DPE As String = C_RES.Export_Patrimoine_TuvSud_DPE
    Public Shared Export_OPAC_73 As String = C_RES.Export_OPAC_73
    Public Shared Export_NMH As String = C_RES.Export_NMH
    Public Shared Export_LNH As String = C_RES.Export_LNH
    Public Shared Export_ICF As String = C_RES.Export_ICF
    Public Shared Export_HABITAT As String = C_RES.Export_HABITAT
    Public Shared Export_HABITAT_DPE As String = C_RES.Export_HABITAT_DPE
    Public Shared Export_OPH_Meuse_Texte As String = C_RES.Export_OPH_Meuse_Texte
    Public Shared Export_OPH_Meuse_Excel As String = C_RES.Export_OPH_Meuse_Excel
    Public Shared Export_OPH_OISE_HABITAT As String = C_RES.Export_OPH_OISE_HABITAT
    Public Shared Export_ZIP_OPH_LOGEAL As String = C_RES.Export_ZIP_OPH_LOGEAL
    Public Shared Export_OPH_LOGEAL As String = C_RES.Export_OPH_LOGEAL
    Public Shared Export_ZIP_SIA As String = C_RES.Export_ZIP_SIA
    Public Shared Export_ZIP_LMH As String = C_RES.Export_ZIP_LMH
    ''' <summary>
    ''' The names from here on drop the Export_ prefix but follow the same rule: same name as the
    ''' C_RES member, read once at first use of the class.
    ''' </summary>
    Public Shared Excel_LABOCEA As String = C_RES.Excel_LABOCEA
    Public Shared XML_FIDI As String = C_RES.XML_FIDI
    Public Shared ZIP_DIAGINFO_Amiante As String = C_RES.ZIP_DIAGINFO_Amiante
    Public Shared ZIP_DIAGINFO_AmianteAPTVX As String = C_RES.ZIP_DIAGINFO_AmianteAPTVX
    ''' <summary>
    ''' If a C_RES member returns Nothing, the matching field simply stores Nothing. No default or
    ''' empty-string fallback is applied here, so code that compares or displays these texts
    ''' receives exactly what C_RES produced.
    ''' </summary>
    Public Shared ZIP_DIAGINFO_elec As String = C_RES.ZIP_DIAGINFO_elec
    Public Shared ZIP_DIAGINFO_gaz As String = C_RES.ZIP_DIAGINFO_gaz
    Public Shared ZIP_DIAGINFO_Plomb As String = C_RES.ZIP_DIAGINFO_Plomb
    Public Shared ZIP_DIAGINFO_DPE As String = C_RES.ZIP_DIAGINFO_DPE
    Public Shared ZIP_DIAGINFO_COMPLET As String = C_RES.ZIP_DIAGINFO_COMPLET
    Public Shared ZIP_SOGELINK As String = C_RES.ZIP_SOGELINK
    ''' <summary>
    ''' The Export_ prefix returns here, in the middle of a block whose earlier names lack it. The
    ''' prefixes carry no meaning the code relies on, so mixed naming within a block changes nothing
    ''' at run time; only the match with the C_RES name matters.
    ''' </summary>
    Public Shared Export_Grenoble_Habitat As String = C_RES.Export_Grenoble_Habitat
    Public Shared Export_ZIP_Cepari As String = C_RES.Export_ZIP_Cepari
    Public Shared Export_DPECSV_Cepari As String = C_RES.Export_DPECSV_Cepari
    Public Shared Export_Amiante_Cepari As String = C_RES.Export_Amiante_Cepari
    Public Shared Export_Plomb_Cepari As String = C_RES.Export_Plomb_Cepari

    ''' <summary>
    ''' The blank line above has no effect. The remaining initializers still run after the ones
    ''' above, in the same single pass.
    ''' </summary>
    Public Shared Export_ZIP_Cassiopae_CSV_DPE_Dematerialise As String = C_RES.Export_ZIP_Cassiopae_CSV_DPE_Dematerialise
    ''' <summary>
    ''' These four fields are every combination of two format words (CSV_DPE and XML_AmPbGazElec)
    ''' with two endings (Dematerialise and SimpleZip), each spelled out as its own field. Adding a
    ''' third ending would take two more lines here, giving 2 × 3 = 6 fields, not one.
    ''' </summary>
    Public Shared Export_ZIP_Cassiopae_CSV_DPE_SimpleZip As String = C_RES.Export_ZIP_Cassiopae_CSV_DPE_SimpleZip
    Public Shared Export_ZIP_Cassiopae_XML_AmPbGazElec_Dematerialise As String = C_RES.Export_ZIP_Cassiopae_XML_AmPbGazElec_Dematerialise
    Public Shared Export_ZIP_Cassiopae_XML_AmPbGazElec_SimpleZip As String = C_RES.Export_ZIP_Cassiopae_XML_AmPbGazElec_SimpleZip
    ''' <summary>
    ''' Nothing here checks that the texts are distinct. If C_RES returns equal strings for two
    ''' members, two fields hold equal values, so code that maps a displayed text back to its export
    ''' cannot count on these fields alone to be one-to-one.
    ''' </summary>
    Public Shared Excel_Registre_Infiltro As String = C_RES.Excel_Registre_Infiltro
    Public Shared Excel_Registre_Empoussierement As String = C_RES.Excel_Registre_Empoussierement
    Public Shared Excel_Registre_Emp_DGS_SCOLA As String = C_RES.Excel_Registre_Emp_DGS_SCOLA
    Public Shared Excel_Registre_Radon As String = C_RES.Excel_Registre_Radon
    Public Shared Excel_Registre_Meuble As String = C_RES.Excel_Registre_Meuble
    ''' <summary>
    ''' The two XML_Notaire_ entries follow the same pattern as the rest. Each is a separate String
    ''' copied once from its C_RES member, with no shared base value between them.
    ''' </summary>
    Public Shared XML_Notaire_Ralbenex As String = C_RES.XML_Notaire_Ralbenex
    Public Shared XML_Notaire_Cytenor As String = C_RES.XML_Notaire_Cytenor
    Public Shared Excel_Registre_Stats_IKm As String = C_RES.Excel_Registre_Stats_IKm
    Public Shared Excel_Registre_Stats_PlombASN As String = C_RES.Excel_Registre_Stats_PlombASN
    Public Shared Excel_Registre_Stats_Amiante As String = C_RES.Excel_Registre_Stats_Amiante
    Public Shared Excel_Registre_Stats_Certif As String = C_RES.Excel_Registre_Stats_Certif
    Public Shared Excel_Registre_Stats_SI_Amiante_DeclarationA As String = C_RES.Excel_Registre_Stats_SI_Amiante_DeclarationA
    ''' <summary>
    ''' The class declares no methods or properties, so its whole run-time work is this one pass of
    ''' assignments. Counting every field from the first to this last one gives 150 reads of C_RES.
    ''' Touching any single field, even this last one, triggers all 150.
    ''' </summary>
    Public Shared Excel_Registre_Stats_SI_Amiante_MLAD As String = C_RES.Excel_Registre_Stats_SI_Amiante_MLAD

End Class
End Namespace
