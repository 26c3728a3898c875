' Holds the details of one floor component as a bag of text values: surfaces, insulation choices,
' adjacency entries, veranda flags, computed coefficients and descriptive text. Every member,
' whether it looks numeric or like a checkbox, is stored and returned as a String. There is no
' conversion, validation or cross-field logic, so the format and meaning of each value are settled
' by the code that fills and reads the object. Most members are properties over a private backing
' field, three are auto-implemented, and type_isolation and type_isolation_justif share one field.
' No order of calls is required, and any member never assigned reads back as Nothing.
Namespace Virtualisation
''' <summary>
''' Declared without an access modifier inside a namespace, so it is Friend and visible only in its
''' own assembly. It has only the implicit parameterless constructor, so every field starts as
''' Nothing until its setter runs.
''' </summary>
Class C_DPE2020_Plancher_details
    ''' <summary>
    ''' Has no As clause, so it takes the language default type Object. As a public field it can be
    ''' read or replaced directly, with no setter in between, and no other member of this class
    ''' reads or writes it.
    ''' </summary>
    Public Class_C_Calcul 'Structure contenant les infos propres à chaque catégorie. les "Class_C_Calcul" contiennent des "Listes" des "Structure_XXXX" correspondantes identifiées par le Numéro de "SequenceNo"

    ''' <summary>
    ''' Kept as text, so any arithmetic on it needs a parse first. A value written with a comma
    ''' decimal separator parses as intended only under a culture that uses a comma.
    ''' </summary>
    Private _SurfaceFinaleComposant As String
    Public Property SurfaceFinaleComposant() As String
        Get
            Return _SurfaceFinaleComposant
        End Get
        Set(value As String)
            _SurfaceFinaleComposant = value
        End Set
    End Property
    ''' <summary>
    ''' A separate field from SurfaceFinaleComposant and TxtSurface, so assigning any one of the
    ''' three leaves the other two unchanged.
    ''' </summary>
    Private _suface_Data_pieces As String
    Public Property suface_Data_pieces() As String
        Get
            Return _suface_Data_pieces
        End Get
        Set(value As String)
            _suface_Data_pieces = value
        End Set
    End Property

    ''' <summary>
    ''' Shared storage: it is written only through type_isolation_justif and read by both
    ''' type_isolation() and that property.
    ''' </summary>
    Private _type_isolation As String
    ''' <summary>
    ''' A read-only Function, not a property, so callers cannot assign through it. The only way to
    ''' change what it returns is to set type_isolation_justif.
    ''' </summary>
    Public Function type_isolation() As String
        Return _type_isolation
    End Function

    ''' <summary>
    ''' Reads and writes _type_isolation, the same field that type_isolation() returns. After
    ''' type_isolation_justif = "A", type_isolation() also returns "A"; the two can never differ.
    ''' </summary>
    Public Property type_isolation_justif() As String
        Get
            Return _type_isolation
        End Get
        Set(value As String)
            _type_isolation = value
        End Set
    End Property

    ''' <summary>
    ''' Independent of lourd_materiaux. Nothing here keeps the two in step, so a caller that changes
    ''' one must update the other itself if they are meant to agree.
    ''' </summary>
    Private _Cmb_Materiaux_lourd As String
    Public Property Cmb_Materiaux_lourd() As String
        Get
            Return _Cmb_Materiaux_lourd
        End Get
        Set(value As String)
            _Cmb_Materiaux_lourd = value
        End Set
    End Property

    Private _lourd_materiaux As String
    Public Property lourd_materiaux() As String
        Get
            Return _lourd_materiaux
        End Get
        Set(value As String)
            _lourd_materiaux = value
        End Set
    End Property


    ''' <summary>
    ''' Independent of lourd_inertie, in the same way that Cmb_Materiaux_lourd is independent of
    ''' lourd_materiaux.
    ''' </summary>
    Private _Cmb_inertie_lourd As String
    Public Property Cmb_inertie_lourd() As String
        Get
            Return _Cmb_inertie_lourd
        End Get
        Set(value As String)
            _Cmb_inertie_lourd = value
        End Set
    End Property

    Private _lourd_inertie As String
    Public Property lourd_inertie() As String
        Get
            Return _lourd_inertie
        End Get
        Set(value As String)
            _lourd_inertie = value
        End Set
    End Property

    ''' <summary>
    ''' A String rather than a Boolean, so tests must compare text. Nothing, "" and "False" are
    ''' three distinct stored values, and this class does not treat them as equal.
    ''' </summary>
    Private _IsAncien As String
    Public Property IsAncien() As String
        Get
            Return _IsAncien
        End Get
        Set(value As String)
            _IsAncien = value
        End Set
    End Property

    ''' <summary>
    ''' Holds whatever text was last assigned. No member here recomputes it when the surface or
    ''' perimeter members change, so it can go stale if those are edited afterwards.
    ''' </summary>
    Private _Deux_S_sur_P As String
    Public Property Deux_S_sur_P() As String
        Get
            Return _Deux_S_sur_P
        End Get
        Set(ByVal Value As String)
            _Deux_S_sur_P = Value
        End Set
    End Property

    Private _verif_icone As String
    Public Property verif_icone() As String
        Get
            Return _verif_icone
        End Get
        Set(ByVal Value As String)
            _verif_icone = Value
        End Set
    End Property


    ''' <summary>
    ''' Stored apart from Detail_Calcul_surface, so a surface typed here and the text describing how
    ''' a surface was computed are kept separately.
    ''' </summary>
    Private _TxtSurface As String
    Public Property TxtSurface() As String
        Get
            Return _TxtSurface
        End Get
        Set(ByVal Value As String)
            _TxtSurface = Value
        End Set


    End Property

    ''' <summary>
    ''' Each Text_donnant_sur_* member has its own field, and the matching
    ''' Detail_Calcul_surface_donnant_sur_* member further down is a different field. Setting one
    ''' does not update its detail counterpart.
    ''' </summary>
    Private _Text_donnant_sur_Sext As String
    Public Property Text_donnant_sur_Sext() As String
        Get
            Return _Text_donnant_sur_Sext
        End Get
        Set(ByVal Value As String)
            _Text_donnant_sur_Sext = Value
        End Set


    End Property
    Private _Text_donnant_sur_SPb As String
    Public Property Text_donnant_sur_SPb() As String
        Get
            Return _Text_donnant_sur_SPb
        End Get
        Set(ByVal Value As String)
            _Text_donnant_sur_SPb = Value
        End Set


    End Property
    ''' <summary>
    ''' Holds the checkbox state as text. It is separate from the Sch and ETS variants below, so
    ''' each adjacency flag must be set on its own.
    ''' </summary>
    Private _Check_donnant_sur_isole As String
    Public Property Check_donnant_sur_isole() As String
        Get
            Return _Check_donnant_sur_isole
        End Get
        Set(ByVal Value As String)
            _Check_donnant_sur_isole = Value
        End Set


    End Property
    Private _Combo_donnant_sur_justif As String
    Public Property Combo_donnant_sur_justif() As String
        Get
            Return _Combo_donnant_sur_justif
        End Get
        Set(ByVal Value As String)
            _Combo_donnant_sur_justif = Value
        End Set


    End Property
    ''' <summary>
    ''' Not derived from Text_donnant_sur_Sext or the perimeter detail text. All three are plain
    ''' stored strings.
    ''' </summary>
    Private _Text_perimetre_sur_Sext As String
    Public Property Text_perimetre_sur_Sext() As String
        Get
            Return _Text_perimetre_sur_Sext
        End Get
        Set(ByVal Value As String)
            _Text_perimetre_sur_Sext = Value
        End Set


    End Property

    ''' <summary>
    ''' ComboBox_donnant_sur and the _nom_donnee and _refend members after it are three unrelated
    ''' fields. A selection made in one is not reflected in the others.
    ''' </summary>
    Private _ComboBox_donnant_sur As String
    Public Property ComboBox_donnant_sur() As String
        Get
            Return _ComboBox_donnant_sur
        End Get
        Set(value As String)
            _ComboBox_donnant_sur = value
        End Set
    End Property

    Private _ComboBox_donnant_sur_nom_donnee As String
    Public Property ComboBox_donnant_sur_nom_donnee() As String
        Get
            Return _ComboBox_donnant_sur_nom_donnee
        End Get
        Set(value As String)
            _ComboBox_donnant_sur_nom_donnee = value
        End Set
    End Property

    Private _ComboBox_donnant_sur_refend As String
    Public Property ComboBox_donnant_sur_refend() As String
        Get
            Return _ComboBox_donnant_sur_refend
        End Get
        Set(value As String)
            _ComboBox_donnant_sur_refend = value
        End Set
    End Property
    ''' <summary>
    ''' Cmb_Composant, Cmb_Composant_Txt and Cmb_Composant_Manuel are each stored separately.
    ''' Nothing here chooses between the selected and the manual value.
    ''' </summary>
    Private _Cmb_Composant As String
    Public Property Cmb_Composant() As String
        Get
            Return _Cmb_Composant
        End Get
        Set(value As String)
            _Cmb_Composant = value
        End Set
    End Property

    Private _Cmb_Composant_Txt As String
    Public Property Cmb_Composant_Txt() As String
        Get
            Return _Cmb_Composant_Txt
        End Get
        Set(value As String)
            _Cmb_Composant_Txt = value
        End Set
    End Property
    Private _Cmb_Composant_Manuel As String
    Public Property Cmb_Composant_Manuel() As String
        Get
            Return _Cmb_Composant_Manuel
        End Get
        Set(value As String)
            _Cmb_Composant_Manuel = value
        End Set
    End Property


    ''' <summary>
    ''' The seven Chk_isolation_* members are separate strings with no mutual exclusion, so any
    ''' combination can be stored at once. Callers must decide which setting takes precedence.
    ''' </summary>
    Private _Chk_isolation_aucune As String
    Public Property Chk_isolation_aucune() As String
        Get
            Return _Chk_isolation_aucune
        End Get
        Set(value As String)
            _Chk_isolation_aucune = value
        End Set
    End Property
    Private _Chk_isolation_Inc As String
    Public Property Chk_isolation_Inc() As String
        Get
            Return _Chk_isolation_Inc
        End Get
        Set(value As String)
            _Chk_isolation_Inc = value
        End Set
    End Property
    Private _Chk_isolation_ITE As String
    Public Property Chk_isolation_ITE() As String
        Get
            Return _Chk_isolation_ITE
        End Get
        Set(value As String)
            _Chk_isolation_ITE = value
        End Set
    End Property

    Private _Chk_isolation_ITI As String
    Public Property Chk_isolation_ITI() As String
        Get
            Return _Chk_isolation_ITI
        End Get
        Set(value As String)
            _Chk_isolation_ITI = value
        End Set
    End Property
    Private _Chk_isolation_donne_par_R As String
    Public Property Chk_isolation_donne_par_R() As String
        Get
            Return _Chk_isolation_donne_par_R
        End Get
        Set(value As String)
            _Chk_isolation_donne_par_R = value
        End Set
    End Property

    Private _Chk_isolation_donne_par_annee As String
    Public Property Chk_isolation_donne_par_annee() As String
        Get
            Return _Chk_isolation_donne_par_annee
        End Get
        Set(value As String)
            _Chk_isolation_donne_par_annee = value
        End Set
    End Property

    Private _Chk_isolation_donne_par_e As String
    Public Property Chk_isolation_donne_par_e() As String
        Get
            Return _Chk_isolation_donne_par_e
        End Get
        Set(value As String)
            _Chk_isolation_donne_par_e = value
        End Set
    End Property


    ''' <summary>
    ''' The insulation inputs that follow (R, thickness, years and year types) are stored
    ''' independently of the Chk_isolation_* flags. Setting a flag does not clear or fill any of
    ''' them.
    ''' </summary>
    Private _Cmb_R_isolant As String
    Public Property Cmb_R_isolant() As String
        Get
            Return _Cmb_R_isolant
        End Get
        Set(value As String)
            _Cmb_R_isolant = value
        End Set
    End Property
    Private _Cmb_Epaisseur_isolant As String
    Public Property Cmb_Epaisseur_isolant() As String
        Get
            Return _Cmb_Epaisseur_isolant
        End Get
        Set(value As String)
            _Cmb_Epaisseur_isolant = value
        End Set
    End Property
    Private _Cmb_annee_isolation As String
    Public Property Cmb_annee_isolation() As String
        Get
            Return _Cmb_annee_isolation
        End Get
        Set(value As String)
            _Cmb_annee_isolation = value
        End Set
    End Property
    Private _Cmb_annee_isolation_type As String
    Public Property Cmb_annee_isolation_type() As String
        Get
            Return _Cmb_annee_isolation_type
        End Get
        Set(value As String)
            _Cmb_annee_isolation_type = value
        End Set
    End Property
    ''' <summary>
    ''' The renovation type and year fields are separate from the insulation year fields above, so a
    ''' caller can set either pair without touching the other.
    ''' </summary>
    Private _Cmb_annee_renovation_type As String
    Public Property Cmb_annee_renovation_type() As String
        Get
            Return _Cmb_annee_renovation_type
        End Get
        Set(value As String)
            _Cmb_annee_renovation_type = value
        End Set
    End Property

    Private _Cmb_annee_renovation As String
    Public Property Cmb_annee_renovation() As String
        Get
            Return _Cmb_annee_renovation
        End Get
        Set(value As String)
            _Cmb_annee_renovation = value
        End Set
    End Property
    ''' <summary>
    ''' Chk_TxtUManuel, TxtUManuel and U_calcule are three stored strings. This class applies no
    ''' rule for when the manual value overrides the computed one.
    ''' </summary>
    Private _Chk_TxtUManuel As String
    Public Property Chk_TxtUManuel() As String
        Get
            Return _Chk_TxtUManuel
        End Get
        Set(value As String)
            _Chk_TxtUManuel = value
        End Set
    End Property
    Private _TxtUManuel As String
    Public Property TxtUManuel() As String
        Get
            Return _TxtUManuel
        End Get
        Set(value As String)
            _TxtUManuel = value
        End Set
    End Property

    Private _U_calcule As String
    Public Property U_calcule() As String
        Get
            Return _U_calcule
        End Get
        Set(value As String)
            _U_calcule = value
        End Set
    End Property
    ''' <summary>
    ''' Stored as an opaque string. Nothing here parses it or checks that it is well-formed XML, so
    ''' a malformed value is kept as given.
    ''' </summary>
    Private _Calcul_Composant_xml As String
    Public Property Calcul_Composant_xml() As String
        Get
            Return _Calcul_Composant_xml
        End Get
        Set(value As String)
            _Calcul_Composant_xml = value
        End Set
    End Property

    ''' <summary>
    ''' Not recalculated here; it holds whatever text the caller last assigned, in the same way as
    ''' U_calcule.
    ''' </summary>
    Private _b_calcule As String
    Public Property b_calcule() As String
        Get
            Return _b_calcule
        End Get
        Set(value As String)
            _b_calcule = value
        End Set
    End Property
    Private _Cmb_libelle_composant As String
    Public Property Cmb_libelle_composant() As String
        Get
            Return _Cmb_libelle_composant
        End Get
        Set(value As String)
            _Cmb_libelle_composant = value
        End Set
    End Property

    ''' <summary>
    ''' Separate from Cmb_libelle_composant, so the flag and the chosen label can disagree. Reading
    ''' code must combine them.
    ''' </summary>
    Private _Check_libelle_composant As String
    Public Property Check_libelle_composant() As String
        Get
            Return _Check_libelle_composant
        End Get
        Set(value As String)
            _Check_libelle_composant = value
        End Set
    End Property
    ''' <summary>
    ''' Stored as text, like the other flags, with no default beyond Nothing.
    ''' </summary>
    Private _Reco_possible As String
    Public Property Reco_possible() As String
        Get
            Return _Reco_possible
        End Get
        Set(value As String)
            _Reco_possible = value
        End Set
    End Property
    Private _Text_donnant_sur_Sch As String
    Public Property Text_donnant_sur_Sch() As String
        Get
            Return _Text_donnant_sur_Sch
        End Get
        Set(ByVal Value As String)
            _Text_donnant_sur_Sch = Value
        End Set


    End Property
    ''' <summary>
    ''' Separate from Check_donnant_sur_isole and the ETS flag, and also from its own _justif
    ''' property below.
    ''' </summary>
    Private _Check_donnant_sur_Sch_isole As String
    Public Property Check_donnant_sur_Sch_isole() As String
        Get
            Return _Check_donnant_sur_Sch_isole
        End Get
        Set(ByVal Value As String)
            _Check_donnant_sur_Sch_isole = Value
        End Set


    End Property
    'juste pour les plancher
    Private _Check_donnant_sur_ETS_isole As String
    ''' <summary>
    ''' Separate from Check_donnant_sur_ETS_isole_justif, which is an auto-implemented property with
    ''' its own hidden field.
    ''' </summary>
    Public Property Check_donnant_sur_ETS_isole() As String
        Get
            Return _Check_donnant_sur_ETS_isole
        End Get
        Set(ByVal Value As String)
            _Check_donnant_sur_ETS_isole = Value
        End Set


    End Property
    'juste pour les plancher
    Private _Check_donnant_sur_Etat_isolation_inconnue As String
    ''' <summary>
    ''' Not linked to the isolated flags above, so it can be stored together with any of them.
    ''' </summary>
    Public Property Check_donnant_sur_Etat_isolation_inconnue() As String
        Get
            Return _Check_donnant_sur_Etat_isolation_inconnue
        End Get
        Set(ByVal Value As String)
            _Check_donnant_sur_Etat_isolation_inconnue = Value
        End Set


    End Property
    Private _Check_donnant_sur_isole_justif As String
    ''' <summary>
    ''' Reads and writes its own field, _Check_donnant_sur_isole_justif, apart from
    ''' Check_donnant_sur_isole, so setting one leaves the other as it is.
    ''' </summary>
    Public Property Check_donnant_sur_isole_justif() As String
        Get
            Return _Check_donnant_sur_isole_justif
        End Get
        Set(ByVal Value As String)
            _Check_donnant_sur_isole_justif = Value
        End Set


    End Property
    ''' <summary>
    ''' This is an auto-implemented property with its own hidden field. Like
    ''' Check_donnant_sur_isole_justif, it is not tied to Check_donnant_sur_Sch_isole, so the two
    ''' can hold different values.
    ''' </summary>
    Public Property Check_donnant_sur_Sch_isole_justif() As String

    ''' <summary>
    ''' Auto-implemented with its own hidden field and not tied to Check_donnant_sur_ETS_isole, so
    ''' the two can hold different values.
    ''' </summary>
    Public Property Check_donnant_sur_ETS_isole_justif() As String

    ''' <summary>
    ''' Auto-implemented and independent of the Chk_veranda_N, _S and _EO flags. Setting those flags
    ''' does not change this value.
    ''' </summary>
    Public Property veranda_orientation_justif() As String

    ''' <summary>
    ''' The three veranda flags are separate strings. Nothing prevents more than one of them from
    ''' being set.
    ''' </summary>
    Private _Chk_veranda_N As String
    Public Property Chk_veranda_N() As String
        Get
            Return _Chk_veranda_N
        End Get
        Set(ByVal Value As String)
            _Chk_veranda_N = Value
        End Set
    End Property
    Private _Chk_veranda_S As String
    Public Property Chk_veranda_S() As String
        Get
            Return _Chk_veranda_S
        End Get
        Set(ByVal Value As String)
            _Chk_veranda_S = Value
        End Set


    End Property
    Private _Chk_veranda_EO As String
    Public Property Chk_veranda_EO() As String
        Get
            Return _Chk_veranda_EO
        End Get
        Set(ByVal Value As String)
            _Chk_veranda_EO = Value
        End Set
    End Property
    ''' <summary>
    ''' Free text kept apart from the orientation flags.
    ''' </summary>
    Private _Txt_veranda_data As String
    Public Property Txt_veranda_data() As String
        Get
            Return _Txt_veranda_data
        End Get
        Set(ByVal Value As String)
            _Txt_veranda_data = Value
        End Set
    End Property

    ''' <summary>
    ''' Each Detail_Calcul_surface_donnant_sur_* member stores the text of a calculation separately
    ''' from the matching Text_donnant_sur_* value, so the two can drift apart if only one is
    ''' updated.
    ''' </summary>
    Private _Detail_Calcul_surface_donnant_sur_Sch As String
    Public Property Detail_Calcul_surface_donnant_sur_Sch() As String
        Get
            Return _Detail_Calcul_surface_donnant_sur_Sch
        End Get
        Set(ByVal Value As String)
            _Detail_Calcul_surface_donnant_sur_Sch = Value
        End Set
    End Property

    Private _Detail_Calcul_surface_donnant_sur_Sext As String
    Public Property Detail_Calcul_surface_donnant_sur_Sext() As String
        Get
            Return _Detail_Calcul_surface_donnant_sur_Sext
        End Get
        Set(ByVal Value As String)
            _Detail_Calcul_surface_donnant_sur_Sext = Value
        End Set
    End Property
    Private _Detail_Calcul_surface_donnant_sur_SPb As String
    Public Property Detail_Calcul_surface_donnant_sur_SPb() As String
        Get
            Return _Detail_Calcul_surface_donnant_sur_SPb
        End Get
        Set(ByVal Value As String)
            _Detail_Calcul_surface_donnant_sur_SPb = Value
        End Set
    End Property
    Private _Detail_Calcul_surface_donnant_sur_Perimetre As String
    Public Property Detail_Calcul_surface_donnant_sur_Perimetre() As String
        Get
            Return _Detail_Calcul_surface_donnant_sur_Perimetre
        End Get
        Set(ByVal Value As String)
            _Detail_Calcul_surface_donnant_sur_Perimetre = Value
        End Set
    End Property

    ''' <summary>
    ''' composant_specifique_u and composant_specifique_sav are independent stored strings, with no
    ''' link to U_calcule or TxtUManuel.
    ''' </summary>
    Private _composant_specifique_u As String
    Public Property composant_specifique_u() As String
        Get
            Return _composant_specifique_u
        End Get
        Set(value As String)
            _composant_specifique_u = value
        End Set
    End Property
    Private _composant_specifique_sav As String
    Public Property composant_specifique_sav() As String
        Get
            Return _composant_specifique_sav
        End Get
        Set(value As String)
            _composant_specifique_sav = value
        End Set
    End Property

    ''' <summary>
    ''' Separate from Txt_Descriptif_ADEME. Nothing here chooses which description is used when the
    ''' flag is set.
    ''' </summary>
    Private _Check_Txt_Descriptif_Manuel As String
    Public Property Check_Txt_Descriptif_Manuel() As String
        Get
            Return _Check_Txt_Descriptif_Manuel
        End Get
        Set(value As String)
            _Check_Txt_Descriptif_Manuel = value
        End Set
    End Property

    Private _Txt_Descriptif_ADEME As String
    Public Property Txt_Descriptif_ADEME() As String
        Get
            Return _Txt_Descriptif_ADEME
        End Get
        Set(value As String)
            _Txt_Descriptif_ADEME = value
        End Set
    End Property

    ''' <summary>
    ''' Independent of Cmb_Isolation_mauvais; both are stored as given.
    ''' </summary>
    Private _Isolation_degradee As String
    Public Property Isolation_degradee() As String
        Get
            Return _Isolation_degradee
        End Get
        Set(value As String)
            _Isolation_degradee = value
        End Set
    End Property

    Private _Cmb_Isolation_mauvais As String
    Public Property Cmb_Isolation_mauvais() As String
        Get
            Return _Cmb_Isolation_mauvais
        End Get
        Set(value As String)
            _Cmb_Isolation_mauvais = value
        End Set
    End Property
    ''' <summary>
    ''' A single free-form text field with no link to the per-adjacency detail members above.
    ''' </summary>
    Private _Detail_Calcul_surface As String
    Public Property Detail_Calcul_surface() As String
        Get
            Return _Detail_Calcul_surface
        End Get
        Set(value As String)
            _Detail_Calcul_surface = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as an opaque string. Nothing in this class reads, splits or validates its content.
    ''' </summary>
    Private _data_fiche_technique As String
    Public Property data_fiche_technique() As String
        Get
            Return _data_fiche_technique
        End Get
        Set(value As String)
            _data_fiche_technique = value
        End Set
    End Property

End Class

End Namespace
