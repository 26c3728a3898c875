' Holds the data for one entry as text fields, each behind a read-write property that stores and
' returns its value unchanged. No member converts, checks or derives anything, so numeric values
' such as surfaces, quantities and the values behind U_calcule and b_calcule stay strings, and any
' parsing is left to the code that reads them. Every field starts as Nothing until it is set, and
' setting one property never changes another. Values can be set and read in any order.
Namespace Virtualisation
Class C_DPE2020_Portes_details
    ''' <summary>
    ''' Declared with no As clause, so its type is Object, which the language accepts only under
    ''' Option Strict Off. It is a public field, not a property, so any assignment reaches it
    ''' directly.
    ''' </summary>
    Public Class_C_Calcul
    ' <----------------- Variable pour la définition de la porte  -----------------> 
    ' <----------------- Generale  valeur -----------------------------------------> 
    Private _verif_icone As String
    Public Property verif_icone() As String
        Get
            ' Assigning to the property's own name sets the value that Get returns. Every getter
            ' in this class uses this form rather than a Return statement.
            verif_icone = Me._verif_icone
        End Get
        Set(value As String)
            ' The value is stored as given, with no trimming or check. An empty string and Nothing
            ' are kept distinct and returned exactly as stored.
            Me._verif_icone = value
        End Set
    End Property

    Private _Perimetre_individuel As String
    ''' <summary>
    ''' Perimetre_individuel and Perimetre_Valeur are separate fields. Writing one leaves the other
    ''' untouched, so callers must keep them consistent themselves.
    ''' </summary>
    Public Property Perimetre_individuel() As String
        Get
            Perimetre_individuel = Me._Perimetre_individuel
        End Get
        Set(value As String)
            Me._Perimetre_individuel = value
        End Set
    End Property


    Private _TxtSurface_individuel As String
    ''' <summary>
    ''' TxtSurface_individuel and TxtSurface are also independent. Nothing here multiplies a surface
    ''' by TxtQuantite or sums anything.
    ''' </summary>
    Public Property TxtSurface_individuel() As String
        Get
            TxtSurface_individuel = Me._TxtSurface_individuel
        End Get
        Set(value As String)
            Me._TxtSurface_individuel = value
        End Set
    End Property

    Private _TxtQuantite As String
    ''' <summary>
    ''' The quantity is kept as text, so a non-numeric entry is accepted and only fails when a
    ''' caller converts it.
    ''' </summary>
    Public Property TxtQuantite() As String
        Get
            TxtQuantite = Me._TxtQuantite
        End Get
        Set(value As String)
            Me._TxtQuantite = value
        End Set
    End Property
    Private _Perimetre_Valeur As String
    Public Property Perimetre_Valeur() As String
        Get
            Perimetre_Valeur = Me._Perimetre_Valeur
        End Get
        Set(value As String)
            Me._Perimetre_Valeur = value
        End Set
    End Property
    Private _TxtSurface As String
    Public Property TxtSurface() As String
        Get
            TxtSurface = Me._TxtSurface
        End Get
        Set(value As String)
            Me._TxtSurface = value
        End Set
    End Property
    Private _CmbPositionnement As String
    ''' <summary>
    ''' Holds the stored text itself, not a list index, so a reader gets back whatever string was
    ''' written.
    ''' </summary>
    Public Property CmbPositionnement() As String
        Get
            CmbPositionnement = Me._CmbPositionnement
        End Get
        Set(value As String)
            Me._CmbPositionnement = value
        End Set
    End Property
    Private _Chk_retour_isolant As String
    ''' <summary>
    ''' Like the other Chk_ and Check_ members, this flag is a String and not a Boolean. A reader
    ''' must compare against the exact text the writer used.
    ''' </summary>
    Public Property Chk_retour_isolant() As String
        Get
            Chk_retour_isolant = Me._Chk_retour_isolant
        End Get
        Set(value As String)
            Me._Chk_retour_isolant = value
        End Set
    End Property

    ''' <summary>
    ''' These fields have no property in this declaration, so only code within the class can read or
    ''' set them.
    ''' </summary>
    Private _Text_donnant_sur_Sext As String
    Private _Check_donnant_sur_isole As String
    Private _Combo_donnant_sur_justif As String
    Private _ComboBox_donnant_sur As String
    Private _ComboBox_donnant_sur_nom_donnee As String

    Private _Cmb_implantation As String
    Public Property Cmb_implantation() As String
        Get
            Cmb_implantation = Me._Cmb_implantation
        End Get
        Set(value As String)
            Me._Cmb_implantation = value
        End Set
    End Property
    ''' <summary>
    ''' Stored separately from Cmb_implantation. Changing Cmb_implantation does not update this
    ''' field.
    ''' </summary>
    Private _Cmb_implantation_nom As String
    Private _Cmb_Nature As String
    Public Property Cmb_Nature() As String
        Get
            Cmb_Nature = Me._Cmb_Nature
        End Get
        Set(value As String)
            Me._Cmb_Nature = value
        End Set
    End Property
    Private _Cmb_composition As String
    Public Property Cmb_composition() As String
        Get
            Cmb_composition = Me._Cmb_composition
        End Get
        Set(value As String)
            Me._Cmb_composition = value
        End Set
    End Property

    Private _Chk_TxtUManuel As String
    ''' <summary>
    ''' Chk_TxtUManuel, TxtUManuel and U_calcule sit side by side. This class does not choose
    ''' between the manual and calculated value, so that choice belongs to the reader.
    ''' </summary>
    Public Property Chk_TxtUManuel() As String
        Get
            Chk_TxtUManuel = Me._Chk_TxtUManuel
        End Get
        Set(value As String)
            Me._Chk_TxtUManuel = value
        End Set
    End Property
    Private _TxtUManuel As String
    Public Property TxtUManuel() As String
        Get
            TxtUManuel = Me._TxtUManuel
        End Get
        Set(value As String)
            Me._TxtUManuel = value
        End Set
    End Property
    Private _U_calcule As String
    Public Property U_calcule() As String
        Get
            U_calcule = Me._U_calcule
        End Get
        Set(value As String)
            Me._U_calcule = value
        End Set
    End Property
    Private _Cmb_libelle_composant As String
    ''' <summary>
    ''' Cmb_libelle_composant and Check_libelle_composant are independent strings. Setting the flag
    ''' does not clear or fill the label.
    ''' </summary>
    Public Property Cmb_libelle_composant() As String
        Get
            Cmb_libelle_composant = Me._Cmb_libelle_composant
        End Get
        Set(value As String)
            Me._Cmb_libelle_composant = value
        End Set
    End Property
    Private _Check_libelle_composant As String
    Public Property Check_libelle_composant() As String
        Get
            Check_libelle_composant = Me._Check_libelle_composant
        End Get
        Set(value As String)
            Me._Check_libelle_composant = value
        End Set
    End Property

    Private _Chk_dormant_large As String
    Public Property Chk_dormant_large() As String
        Get
            Chk_dormant_large = Me._Chk_dormant_large
        End Get
        Set(value As String)
            Me._Chk_dormant_large = value
        End Set
    End Property
    ''' <summary>
    ''' Like the other donnant_sur fields, these two have no accessor here.
    ''' </summary>
    Private _Text_donnant_sur_Sch As String
    Private _Check_donnant_sur_Sch_isole As String
    Private _menuiserie_avec_joints As String
    Public Property menuiserie_avec_joints() As String
        Get
            menuiserie_avec_joints = Me._menuiserie_avec_joints
        End Get
        Set(value As String)
            Me._menuiserie_avec_joints = value
        End Set
    End Property
    Private _b_calcule As String
    ''' <summary>
    ''' Kept as text with no range check. A blank or malformed value only surfaces when a caller
    ''' converts it to a number.
    ''' </summary>
    Public Property b_calcule() As String
        Get
            b_calcule = Me._b_calcule
        End Get
        Set(value As String)
            Me._b_calcule = value
        End Set
    End Property
    Private _Chk_SAS As String
    Private _Detail_Calcul_surface As String
    ''' <summary>
    ''' Free-text detail string. Its content is neither parsed nor checked against TxtSurface.
    ''' </summary>
    Public Property Detail_Calcul_surface() As String
        Get
            Detail_Calcul_surface = Me._Detail_Calcul_surface
        End Get
        Set(value As String)
            Me._Detail_Calcul_surface = value
        End Set
    End Property
    Private _Chk_soustraire_surface As String
    ''' <summary>
    ''' Stores the flag only. No surface is subtracted anywhere in this class.
    ''' </summary>
    Public Property Chk_soustraire_surface() As String
        Get
            Chk_soustraire_surface = Me._Chk_soustraire_surface
        End Get
        Set(value As String)
            Me._Chk_soustraire_surface = value
        End Set
    End Property
    Private _Chk_fenetre_sans_pont_thermique As String
    Public Property Chk_fenetre_sans_pont_thermique() As String
        Get
            Chk_fenetre_sans_pont_thermique = Me._Chk_fenetre_sans_pont_thermique
        End Get
        Set(value As String)
            Me._Chk_fenetre_sans_pont_thermique = value
        End Set
    End Property
    Private _Detail_Calcul_surface_donnant_sur_Sch As String
    ''' <summary>
    ''' The Sch and Sext detail strings are stored separately from Detail_Calcul_surface and from
    ''' each other. Updating one never rewrites the others.
    ''' </summary>
    Public Property Detail_Calcul_surface_donnant_sur_Sch() As String
        Get
            Detail_Calcul_surface_donnant_sur_Sch = Me._Detail_Calcul_surface_donnant_sur_Sch
        End Get
        Set(value As String)
            Me._Detail_Calcul_surface_donnant_sur_Sch = value
        End Set
    End Property
    Private _Detail_Calcul_surface_donnant_sur_Sext As String
    Public Property Detail_Calcul_surface_donnant_sur_Sext() As String
        Get
            Detail_Calcul_surface_donnant_sur_Sext = Me._Detail_Calcul_surface_donnant_sur_Sext
        End Get
        Set(value As String)
            Me._Detail_Calcul_surface_donnant_sur_Sext = value
        End Set
    End Property

    Private _Check_Txt_Descriptif_Manuel As String
    ''' <summary>
    ''' The manual-description flag and Txt_Descriptif_ADEME are unrelated fields here. Setting the
    ''' flag does not alter the stored description.
    ''' </summary>
    Public Property Check_Txt_Descriptif_Manuel() As String
        Get
            Check_Txt_Descriptif_Manuel = Me._Check_Txt_Descriptif_Manuel
        End Get
        Set(value As String)
            Me._Check_Txt_Descriptif_Manuel = value
        End Set
    End Property
    Private _Txt_Descriptif_ADEME As String
    Public Property Txt_Descriptif_ADEME() As String
        Get
            Txt_Descriptif_ADEME = Me._Txt_Descriptif_ADEME
        End Get
        Set(value As String)
            Me._Txt_Descriptif_ADEME = value
        End Set
    End Property

    Private _Calcul_Composant_xml As String
    ''' <summary>
    ''' Held as an opaque string. Nothing here parses it or checks that it is well-formed XML, so
    ''' malformed content is kept as is.
    ''' </summary>
    Public Property Calcul_Composant_xml() As String
        Get
            Calcul_Composant_xml = Me._Calcul_Composant_xml
        End Get
        Set(value As String)
            Me._Calcul_Composant_xml = value
        End Set
    End Property
    Private _SurfaceFinaleComposant As String
    ''' <summary>
    ''' Independent of TxtSurface and TxtSurface_individuel. Whatever final value a caller computes
    ''' is stored without being recomputed.
    ''' </summary>
    Public Property SurfaceFinaleComposant() As String
        Get
            SurfaceFinaleComposant = Me._SurfaceFinaleComposant
        End Get
        Set(value As String)
            Me._SurfaceFinaleComposant = value
        End Set
    End Property
    Private _data_fiche_technique As String
    ''' <summary>
    ''' Stored unchanged like every other field. It defaults to Nothing, so readers must handle the
    ''' unset case.
    ''' </summary>
    Public Property data_fiche_technique() As String
        Get
            data_fiche_technique = Me._data_fiche_technique
        End Get
        Set(value As String)
            Me._data_fiche_technique = value
        End Set
    End Property

End Class
End Namespace
