Namespace Torlavo.Virtualisation
''' <summary>
''' Holds one shared display name per export format and no instance state, so callers read every
''' field through the class name. Because the class is Friend, these Public fields are reachable
''' only from code inside the same assembly.
''' </summary>
Friend Class C_Exports_Nom_Logiciel
    ''' <summary>
    ''' These fields are Shared but not ReadOnly, so any code in the assembly can reassign one.
    ''' There is one copy per AppDomain, so every later reader sees the change. Renaming a field
    ''' breaks each reference to it at compile time.
    ''' </summary>
    Public Shared ADX__CRM As String
    ''' <summary>
    ''' Each field starts as Nothing, the default for String, and gets its text only from the
    ''' matching assignment in Shared Sub New. A field added to this list with no line there still
    ''' compiles and stays Nothing. VB's &amp; operator then treats it as an empty string, but
    ''' calling a String method on it, such as Length or Trim, throws NullReferenceException at run
    ''' time.
    ''' </summary>
    Public Shared ADX__CRM2 As String
    Public Shared ADX__Amiante_Simple As String
    Public Shared ADX__Amiante_Complet As String
    Public Shared ADX__DPE_Conclusion As String
    Public Shared ADX__DPE_CCTP As String
    Public Shared ADX__DPE_GAZ_ELEC As String
    Public Shared ADX__Amiante_Fiche_Exposition As String
    Public Shared ADX__ClientSpe1 As String
    Public Shared ADX__ClientSpe2_GAZELEC As String
    Public Shared ADX__ClientSpe3_Elberio As String
    Public Shared ADX__ClientSpe4_LesResidences As String
    Public Shared ADX__ClientSpe5_BSH As String
    Public Shared ADX__ClientSpe6_QUEVILLY As String
    Public Shared ADX__ClientSpe7_Amiante As String
    Public Shared ADX__ClientPeltevik_ZIP As String
    Public Shared ADX__Sytatia_Amiante As String
    Public Shared ADX__Fennevia_DPE As String
    Public Shared ADX__Harmonie_Habitat As String
    Public Shared ADX__RENLARO As String
    Public Shared ADX__Toit_Et_Joie As String
    Public Shared ADX__Fenraro As String
    Public Shared ADX__Torvinor As String
    Public Shared ADX__Syrobex As String
    Public Shared ADX__La_Rochelle As String
    Public Shared ADX__Grand_Est As String
    Public Shared ADX__Export_Intent As String
    Public Shared ADX__Domanys As String
    Public Shared ADX__FinistereHabitat As String
    Public Shared ADX__Empoussierement As String
    Public Shared ADX__DPE_Complet As String
    Public Shared ADX__DPE_SDISIMP As String
    Public Shared ADX__HAP_Gartatra As String
    ''' <summary>
    ''' From here on the part before the double underscore changes from field to field. That part is
    ''' only spelling inside the identifier, so fields that share it stay independent Strings,
    ''' nothing groups them at run time, and callers reach each one only by its exact name.
    ''' </summary>
    Public Shared Tortetro__DPE As String
    Public Shared SYRANOR__DPE As String
    Public Shared ACE_EXPERTISES__1_Amiante As String
    Public Shared ACE_EXPERTISES__2_Amiante_Plus As String
    Public Shared OBRETIX__Export_Amiante As String
    Public Shared SELNOTRA__1 As String
    Public Shared SELNOTRA__2 As String
    Public Shared SELRITOR__Export As String
    Public Shared WELBELIO__1 As String
    Public Shared WELBELIO__renommage As String
    Public Shared CALLENIX__Excel As String
    Public Shared Telvetor__Excel As String
    Public Shared IXRIFEN__Export_Amiante As String
    Public Shared IXRIFEN__Export_DPE As String
    Public Shared TALNELIN__Export As String
    Public Shared ABExpertises__Export As String
    Public Shared TallaRix__ZIP As String
    Public Shared SYDERIO__ZIP As String
    Public Shared FenvoTra__Export As String
    Public Shared BridaBex__Export As String
    Public Shared TELDELIO__Export_DPE1OPAC73 As String
    Public Shared TELDELIO__Export_DPE2IRA As String
    Public Shared CALMEVAN__DPE As String
    Public Shared BraveNor__DPE As String
    Public Shared BTP__DPE As String
    Public Shared ID6571__DPE As String
    Public Shared BELNOTIX__01 As String
    Public Shared BELNOTIX__02 As String
    Public Shared BELNOTIX__03 As String
    ''' <summary>
    ''' The declarations follow no alphabetical order, and this field sits between BELNOTIX__03 and
    ''' BELNOTIX__04. The assignment block repeats this exact order line for line. Adding a new
    ''' field at the same position in both blocks lets a reader match declaration and assignment
    ''' pairwise, which is the easiest way to spot a field that was declared but never filled.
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
    Public Shared CALNORIO__Export As String
    Public Shared Ixvovik__Export_Amiante As String
    Public Shared Ixvovik__Export_DPE As String
    Public Shared Wellanex__Amiante As String
    Public Shared Wellanex__IDFHabitat As String
    Public Shared Wellanex__Export_ODM As String
    Public Shared GlobalEXPERTISE__APrvlt As String
    Public Shared GlobalEXPERTISE__Arras As String
    Public Shared GlobalEXPERTISE__BDC_DPE As String
    Public Shared FranceDignostics__Export As String
    Public Shared ABConseil__Export As String
    Public Shared Evnoto__Brariza_Amiante As String
    Public Shared Evnoto__Brariza_PDF As String
    Public Shared Evnoto__Habitat13 As String
    Public Shared Evnoto__Habitat77 As String
    Public Shared Evnoto__SyntheseDPE As String
    Public Shared SLTP__Amiante_HAP As String
    Public Shared ZENTARIO__DPE_Sarthe_Habitat As String
    Public Shared ZENTARIO__CDC_HABITAT As String
    Public Shared ZENTARIO__DPE_CLIENT As String
    Public Shared ZENTARIO__Amiante_CLIENT As String
    Public Shared Ixratro__Export_Anomalies As String
    Public Shared MairieStHerblain__Export_Fiche_Travaux As String
    Public Shared Brinoria__DPECSV As String
    Public Shared Brinoria__Amiante As String
    Public Shared Brinoria__Plomb As String
    Public Shared Patrimoine__SFG_SOPRA As String
    Public Shared Patrimoine__Standard As String
    Public Shared Patrimoine__Fentalia As String
    Public Shared Patrimoine__MC As String
    Public Shared Patrimoine__Evnoto_TDiag As String
    ''' <summary>
    ''' The _old and _new fields here are two separate Strings with separate arguments in the
    ''' constructor, so each holds its own text. Reassigning one leaves the other as it was, and
    ''' code that must choose between them has to name the one it wants, since nothing here picks
    ''' for it.
    ''' </summary>
    Public Shared Patrimoine__Evnoto_Divers_old As String
    Public Shared Patrimoine__Evnoto_Divers_new As String
    Public Shared Patrimoine__Belnotix_DPE As String
    Public Shared Patrimoine__Belnotix_GAZ As String
    Public Shared Patrimoine__Chevalier_AmPB As String
    Public Shared Patrimoine__PELMENO As String
    Public Shared Patrimoine__CDIM_TDiag_Amiante As String
    Public Shared Patrimoine__TeldeLio_DPE As String
    Public Shared OPAC73__Export As String
    Public Shared NMH__Export As String
    Public Shared LNH__Export As String
    Public Shared ICF__Export As String
    Public Shared HABITAT__1 As String
    Public Shared HABITAT__DPE As String
    Public Shared OPH__Meuse_text As String
    Public Shared OPH__Meuse_Xls As String
    Public Shared OPH__OISE_HABITAT As String
    Public Shared OPH__FENRERIA1 As String
    Public Shared OPH__FENRERIA2 As String
    Public Shared OPH__SIA As String
    Public Shared OPH__LMH As String
    ''' <summary>
    ''' Visual Basic identifiers are case-insensitive. A new field can't differ from an existing one
    ''' only by letter case: for example, a second OPH__MEUSE_TEXT beside OPH__Meuse_text is a
    ''' duplicate declaration and won't compile. Spellings that differ in letters, such as Stat_ and
    ''' Stats_ below, are distinct fields.
    ''' </summary>
    Public Shared Stat_Infiltro As String
    Public Shared Stat_Empoussierement As String
    Public Shared Stat_Emp_DGS_SCOLA As String
    Public Shared Stats_Radon As String
    Public Shared Stats_Meuble As String
    Public Shared Notaire_Ralbenex As String
    Public Shared Notaire_Cytenor_XSD As String
    Public Shared Notaire_Cytenor As String
    Public Shared ZALVILIX As String
    Public Shared FIDI_XML As String
    Public Shared MELNENOR_ZIP_Amiante As String
    Public Shared MELNENOR_ZIP_AmianteAPTVX As String
    Public Shared MELNENOR_ZIP_elec As String
    Public Shared MELNENOR_ZIP_gaz As String
    Public Shared MELNENOR_ZIP_DPE As String
    Public Shared MELNENOR_ZIP_Plomb As String
    Public Shared MELNENOR_ZIP_COMPLET As String
    Public Shared SOGELINK_ZIP As String
    Public Shared Export_Grenoble_Habitat As String
    Public Shared Brinoria_ZIP As String
    ''' <summary>
    ''' These four fields are filled in the same relative order near the end of the constructor,
    ''' each from its own argument. The two pairs that share a middle part of their names still hold
    ''' four separate texts, and changing one argument affects only its own field.
    ''' </summary>
    Public Shared OPH__Cassiopae_XML_AmPbElecGaz_Dematerialise As String
    Public Shared OPH__Cassiopae_XML_AmPbElecGaz_SimpleZIP As String
    Public Shared OPH__Cassiopae_CSV_Dpe_Dematerialise As String
    Public Shared OPH__Cassiopae_CSV_Dpe_SimpleZIP As String
    Public Shared Registre_Stats_IKm As String
    Public Shared Registre_Stats_PlombASN As String
    Public Shared Registre_Stats_Amiante As String
    Public Shared Registre_Stats_Certif As String
    Public Shared Registre_Stats_SI_Amiante_DeclarationA As String
    ''' <summary>
    ''' This is the last declaration, and its assignment is the last line of the constructor. A
    ''' field appended after it should get its assignment after that final line, so both blocks keep
    ''' the same order and the count of declarations still equals the count of assignments.
    ''' </summary>
    Public Shared Registre_Stats_SI_Amiante_MLAD As String

    ''' <summary>
    ''' Adds no state of its own. Creating an instance still runs the shared constructor first if it
    ''' has not yet run, so New can fail in the same way as reading any field.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Runs once per AppDomain, before the first access to any shared field and before the first
    ''' instance is built. The runtime lets only one thread run it, so concurrent first readers all
    ''' see every field already assigned.
    ''' </summary>
    Shared Sub New()
        ' The integer passed on each line is the only link between a field and its text. Swapping
        ' two of them, or copying a line and not changing its argument, still compiles and runs
        ' but shows the wrong name without any error. Every argument in this block is distinct;
        ' keep each new one distinct unless two fields are meant to share the same text.
        ADX__CRM = ResourceContainer.GetString(674486)
        ' Every argument in this block is larger than the one on the line above it, rising from
        ' 674486 at the top to 680950 at the bottom, in the same order as the declarations. A line
        ' copied from a neighbour and left unchanged breaks that rise and is easy to see when
        ' reading down the list, although neither the compiler nor the runtime checks it.
        ADX__CRM2 = ResourceContainer.GetString(674508)
        ' These calls run one after another with no error handling around them. If any GetString
        ' call throws, the shared constructor fails and the runtime wraps the exception in a
        ' TypeInitializationException. The class then stays unusable for the rest of the
        ' AppDomain: every later read of any field, and every New, throws again, not only the
        ' field whose line failed.
        ADX__Amiante_Simple = ResourceContainer.GetString(674532)
        ADX__Amiante_Complet = ResourceContainer.GetString(674576)
        ADX__DPE_Conclusion = ResourceContainer.GetString(674622)
        ADX__DPE_CCTP = ResourceContainer.GetString(674666)
        ADX__DPE_GAZ_ELEC = ResourceContainer.GetString(674698)
        ADX__Amiante_Fiche_Exposition = ResourceContainer.GetString(674738)
        ADX__ClientSpe1 = ResourceContainer.GetString(674802)
        ADX__ClientSpe2_GAZELEC = ResourceContainer.GetString(674838)
        ADX__ClientSpe3_Elberio = ResourceContainer.GetString(674890)
        ADX__ClientSpe4_LesResidences = ResourceContainer.GetString(674938)
        ADX__ClientSpe5_BSH = ResourceContainer.GetString(675002)
        ADX__ClientSpe6_QUEVILLY = ResourceContainer.GetString(675046)
        ADX__ClientSpe7_Amiante = ResourceContainer.GetString(675100)
        ADX__ClientPeltevik_ZIP = ResourceContainer.GetString(675152)
        ADX__Sytatia_Amiante = ResourceContainer.GetString(675204)
        ADX__Fennevia_DPE = ResourceContainer.GetString(675250)
        ADX__Harmonie_Habitat = ResourceContainer.GetString(675288)
        ADX__RENLARO = ResourceContainer.GetString(675336)
        ADX__Toit_Et_Joie = ResourceContainer.GetString(675368)
        ADX__Fenraro = ResourceContainer.GetString(675408)
        ADX__Torvinor = ResourceContainer.GetString(675440)
        ADX__Syrobex = ResourceContainer.GetString(675470)
        ADX__La_Rochelle = ResourceContainer.GetString(675506)
        ADX__Grand_Est = ResourceContainer.GetString(675544)
        ADX__Export_Intent = ResourceContainer.GetString(675578)
        ADX__Domanys = ResourceContainer.GetString(675620)
        ADX__FinistereHabitat = ResourceContainer.GetString(675650)
        ADX__Empoussierement = ResourceContainer.GetString(675698)
        ADX__DPE_Complet = ResourceContainer.GetString(675744)
        ADX__DPE_SDISIMP = ResourceContainer.GetString(675782)
        ADX__HAP_Gartatra = ResourceContainer.GetString(675820)
        ' No line in this block reads another field of the class, so reordering the statements
        ' would give every field the same value. Order matters only for where a failure stops the
        ' run. Each result is stored exactly as GetString returns it, with no check on its
        ' content.
        Tortetro__DPE = ResourceContainer.GetString(675860)
        SYRANOR__DPE = ResourceContainer.GetString(675896)
        ACE_EXPERTISES__1_Amiante = ResourceContainer.GetString(675928)
        ACE_EXPERTISES__2_Amiante_Plus = ResourceContainer.GetString(675984)
        OBRETIX__Export_Amiante = ResourceContainer.GetString(676050)
        SELNOTRA__1 = ResourceContainer.GetString(676104)
        SELNOTRA__2 = ResourceContainer.GetString(676128)
        SELRITOR__Export = ResourceContainer.GetString(676152)
        WELBELIO__1 = ResourceContainer.GetString(676188)
        WELBELIO__renommage = ResourceContainer.GetString(676214)
        CALLENIX__Excel = ResourceContainer.GetString(676256)
        Telvetor__Excel = ResourceContainer.GetString(676290)
        IXRIFEN__Export_Amiante = ResourceContainer.GetString(676330)
        IXRIFEN__Export_DPE = ResourceContainer.GetString(676376)
        TALNELIN__Export = ResourceContainer.GetString(676414)
        ABExpertises__Export = ResourceContainer.GetString(676450)
        TallaRix__ZIP = ResourceContainer.GetString(676496)
        SYDERIO__ZIP = ResourceContainer.GetString(676530)
        FenvoTra__Export = ResourceContainer.GetString(676556)
        BridaBex__Export = ResourceContainer.GetString(676596)
        TELDELIO__Export_DPE1OPAC73 = ResourceContainer.GetString(676642)
        TELDELIO__Export_DPE2IRA = ResourceContainer.GetString(676696)
        CALMEVAN__DPE = ResourceContainer.GetString(676744)
        BraveNor__DPE = ResourceContainer.GetString(676768)
        BTP__DPE = ResourceContainer.GetString(676808)
        ID6571__DPE = ResourceContainer.GetString(676828)
        BELNOTIX__01 = ResourceContainer.GetString(676854)
        BELNOTIX__02 = ResourceContainer.GetString(676882)
        BELNOTIX__03 = ResourceContainer.GetString(676910)
        ' As in the declarations, this line sits between BELNOTIX__03 and BELNOTIX__04. Its
        ' argument also falls between theirs: 676910 < 676938 < 676976. The rising sequence
        ' therefore holds across the break in the prefix, and a line placed here keeps both the
        ' declaration order and the argument order.
        Antilope__Export = ResourceContainer.GetString(676938)
        BELNOTIX__04 = ResourceContainer.GetString(676976)
        BELNOTIX__05 = ResourceContainer.GetString(677004)
        BELNOTIX__06 = ResourceContainer.GetString(677032)
        BELNOTIX__07 = ResourceContainer.GetString(677060)
        BELNOTIX__08 = ResourceContainer.GetString(677088)
        BELNOTIX__09 = ResourceContainer.GetString(677116)
        BELNOTIX__Polygone_DPE = ResourceContainer.GetString(677144)
        BELNOTIX__10 = ResourceContainer.GetString(677192)
        BELNOTIX__11 = ResourceContainer.GetString(677220)
        CALNORIO__Export = ResourceContainer.GetString(677246)
        Ixvovik__Export_Amiante = ResourceContainer.GetString(677282)
        Ixvovik__Export_DPE = ResourceContainer.GetString(677336)
        Wellanex__Amiante = ResourceContainer.GetString(677382)
        Wellanex__IDFHabitat = ResourceContainer.GetString(677424)
        Wellanex__Export_ODM = ResourceContainer.GetString(677472)
        GlobalEXPERTISE__APrvlt = ResourceContainer.GetString(677520)
        GlobalEXPERTISE__Arras = ResourceContainer.GetString(677572)
        GlobalEXPERTISE__BDC_DPE = ResourceContainer.GetString(677622)
        FranceDignostics__Export = ResourceContainer.GetString(677676)
        ABConseil__Export = ResourceContainer.GetString(677730)
        Evnoto__Brariza_Amiante = ResourceContainer.GetString(677770)
        Evnoto__Brariza_PDF = ResourceContainer.GetString(677824)
        Evnoto__Habitat13 = ResourceContainer.GetString(677870)
        Evnoto__Habitat77 = ResourceContainer.GetString(677912)
        Evnoto__SyntheseDPE = ResourceContainer.GetString(677954)
        SLTP__Amiante_HAP = ResourceContainer.GetString(678000)
        ZENTARIO__DPE_Sarthe_Habitat = ResourceContainer.GetString(678040)
        ZENTARIO__CDC_HABITAT = ResourceContainer.GetString(678108)
        ZENTARIO__DPE_CLIENT = ResourceContainer.GetString(678162)
        ZENTARIO__Amiante_CLIENT = ResourceContainer.GetString(678214)
        Ixratro__Export_Anomalies = ResourceContainer.GetString(678274)
        MairieStHerblain__Export_Fiche_Travaux = ResourceContainer.GetString(678332)
        Brinoria__DPECSV = ResourceContainer.GetString(678414)
        Brinoria__Amiante = ResourceContainer.GetString(678448)
        Brinoria__Plomb = ResourceContainer.GetString(678484)
        Patrimoine__SFG_SOPRA = ResourceContainer.GetString(678516)
        Patrimoine__Standard = ResourceContainer.GetString(678564)
        Patrimoine__Fentalia = ResourceContainer.GetString(678610)
        Patrimoine__MC = ResourceContainer.GetString(678656)
        Patrimoine__Evnoto_TDiag = ResourceContainer.GetString(678690)
        ' This line and the next give the _old and _new fields different arguments, 678746 and
        ' 678812. The two texts are fetched independently, and editing one argument changes only
        ' its own field.
        Patrimoine__Evnoto_Divers_old = ResourceContainer.GetString(678746)
        Patrimoine__Evnoto_Divers_new = ResourceContainer.GetString(678812)
        Patrimoine__Belnotix_DPE = ResourceContainer.GetString(678878)
        Patrimoine__Belnotix_GAZ = ResourceContainer.GetString(678930)
        Patrimoine__Chevalier_AmPB = ResourceContainer.GetString(678982)
        Patrimoine__PELMENO = ResourceContainer.GetString(679040)
        Patrimoine__CDIM_TDiag_Amiante = ResourceContainer.GetString(679082)
        Patrimoine__TeldeLio_DPE = ResourceContainer.GetString(679148)
        OPAC73__Export = ResourceContainer.GetString(679198)
        NMH__Export = ResourceContainer.GetString(679232)
        LNH__Export = ResourceContainer.GetString(679260)
        ICF__Export = ResourceContainer.GetString(679288)
        HABITAT__1 = ResourceContainer.GetString(679316)
        HABITAT__DPE = ResourceContainer.GetString(679342)
        OPH__Meuse_text = ResourceContainer.GetString(679372)
        OPH__Meuse_Xls = ResourceContainer.GetString(679406)
        OPH__OISE_HABITAT = ResourceContainer.GetString(679438)
        OPH__FENRERIA1 = ResourceContainer.GetString(679476)
        OPH__FENRERIA2 = ResourceContainer.GetString(679504)
        OPH__SIA = ResourceContainer.GetString(679532)
        OPH__LMH = ResourceContainer.GetString(679552)
        Stat_Infiltro = ResourceContainer.GetString(679572)
        Stat_Empoussierement = ResourceContainer.GetString(679606)
        Stat_Emp_DGS_SCOLA = ResourceContainer.GetString(679654)
        Stats_Radon = ResourceContainer.GetString(679694)
        Stats_Meuble = ResourceContainer.GetString(679722)
        Notaire_Ralbenex = ResourceContainer.GetString(679752)
        Notaire_Cytenor_XSD = ResourceContainer.GetString(679790)
        Notaire_Cytenor = ResourceContainer.GetString(679832)
        ' Fields without a double underscore, such as this one and FIDI_XML below, are filled in
        ' the same way as every other line. How a field is spelled doesn't change the call; only
        ' the argument decides which text the field receives.
        ZALVILIX = ResourceContainer.GetString(679866)
        FIDI_XML = ResourceContainer.GetString(679912)
        MELNENOR_ZIP_Amiante = ResourceContainer.GetString(679934)
        MELNENOR_ZIP_AmianteAPTVX = ResourceContainer.GetString(679980)
        MELNENOR_ZIP_elec = ResourceContainer.GetString(680036)
        MELNENOR_ZIP_gaz = ResourceContainer.GetString(680076)
        MELNENOR_ZIP_DPE = ResourceContainer.GetString(680114)
        MELNENOR_ZIP_Plomb = ResourceContainer.GetString(680152)
        MELNENOR_ZIP_COMPLET = ResourceContainer.GetString(680194)
        SOGELINK_ZIP = ResourceContainer.GetString(680240)
        Export_Grenoble_Habitat = ResourceContainer.GetString(680270)
        Brinoria_ZIP = ResourceContainer.GetString(680322)
        ' The long names on these four lines make no difference to the lookup. Their arguments are
        ' 680348, 680442, 680528 and 680606, still rising, so the ordering check from the top of
        ' the block works here too.
        OPH__Cassiopae_XML_AmPbElecGaz_Dematerialise = ResourceContainer.GetString(680348)
        OPH__Cassiopae_XML_AmPbElecGaz_SimpleZIP = ResourceContainer.GetString(680442)
        OPH__Cassiopae_CSV_Dpe_Dematerialise = ResourceContainer.GetString(680528)
        OPH__Cassiopae_CSV_Dpe_SimpleZIP = ResourceContainer.GetString(680606)
        Registre_Stats_IKm = ResourceContainer.GetString(680676)
        Registre_Stats_PlombASN = ResourceContainer.GetString(680718)
        Registre_Stats_Amiante = ResourceContainer.GetString(680770)
        Registre_Stats_Certif = ResourceContainer.GetString(680820)
        Registre_Stats_SI_Amiante_DeclarationA = ResourceContainer.GetString(680868)
        ' When this last assignment completes, the constructor returns. Threads that were waiting
        ' on the first access then go ahead and see all fields set. Reading even one field runs
        ' every lookup in this block, so the first access pays for all of them. Any value a field
        ' holds after this point comes from a plain assignment somewhere else in the assembly,
        ' with no lock in this class around it.
        Registre_Stats_SI_Amiante_MLAD = ResourceContainer.GetString(680950)
    End Sub
End Class
End Namespace
