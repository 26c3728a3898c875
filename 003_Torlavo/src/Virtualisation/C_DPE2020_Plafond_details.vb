' Holds the entered and computed details of one ceiling element as a flat set of string
' properties: its surface and what the ceiling adjoins, the chosen component, how its insulation
' is known, manual or calculated U and b values, veranda orientation and descriptive texts. The
' class does no calculation and no validation. Other code fills the properties and reads them
' back. Every auto-property starts as Nothing and returns exactly the string last assigned.
Namespace Virtualisation
Class C_DPE2020_Plafond_details
    Public Class_C_Calcul 'Classe de calcul  
    Private _type_isolation As String

    Public Function type_isolation() As String
        Return Nothing
    End Function

    Public Property type_isolation_justif As String
        Get
            Return Nothing
        End Get
        Set(value As String)
        End Set
    End Property

    ''' <summary>
    ''' Years, surfaces and yes/no choices are all kept as text, so any caller doing arithmetic or
    ''' tests must convert them itself and handle Nothing or non-numeric strings.
    ''' </summary>
    Public Property type_configuration As String
    Public Property Cmb_annee_isolation_type As String
    Public Property Cmb_annee_renovation_type As String
    Public Property Cmb_annee_renovation As String
    Public Property Cmb_Materiaux_lourd As String
    Public Property suface_Data_pieces As String
    Public Property lourd_materiaux As String
    Public Property Cmb_inertie_lourd As String
    Public Property lourd_inertie As String
    Public Property IsAncien As String

    Public Property verif_icone As String
    Public Property TxtSurface As String
    Public Property Text_donnant_sur_Sext As String
    Public Property Check_donnant_sur_isole As String
    Public Property Combo_donnant_sur_justif As String
    Public Property ComboBox_donnant_sur As String
    Public Property ComboBox_donnant_sur_refend As String
    Public Property ComboBox_donnant_sur_nom_donnee As String
    Public Property Cmb_Composant As String
    Public Property Cmb_Composant_Txt As String
    Public Property Cmb_Composant_Manuel As String
    Public Property Chk_isolation_aucune As String
    Public Property Chk_isolation_Inc As String
    Public Property Chk_isolation_ITE As String
    Public Property Chk_isolation_ITI As String
    ''' <summary>
    ''' Insulation can be stated by resistance or by year, each with its own flag and its own values
    ''' below. Nothing here stops both flags being set, so readers must decide which one wins.
    ''' </summary>
    Public Property Chk_isolation_donne_par_R As String
    Public Property Chk_isolation_donne_par_annee As String
    Public Property Cmb_R_isolant As String
    Public Property Cmb_Epaisseur_isolant As String
    Public Property Cmb_annee_isolation As String
    Public Property Chk_TxtUManuel As String
    Public Property TxtUManuel As String
    ''' <summary>
    ''' U and b are stored as already computed text. Changing the surface or insulation fields does
    ''' not update them.
    ''' </summary>
    Public Property U_calcule As String
    Public Property b_calcule As String
    Public Property Cmb_libelle_composant As String
    Public Property Check_libelle_composant As String
    Public Property Reco_possible As String ' la phrase descriptive de la recommandation possible
    Public Property Text_donnant_sur_Sch As String
    Public Property Check_donnant_sur_Sch_isole As String
    Public Property Check_donnant_sur_ETS_isole As String
    Public Property Check_donnant_sur_Etat_isolation_inconnue As String

    Public Property Check_donnant_sur_isole_justif As String
        Get
            Return Nothing
        End Get
        Set(value As String)
        End Set
    End Property

    Public Property Check_donnant_sur_Sch_isole_justif As String
        Get
            Return Nothing
        End Get
        Set(value As String)
        End Set
    End Property

    Public Property Check_donnant_sur_ETS_isole_justif As String
        Get
            Return Nothing
        End Get
        Set(value As String)
        End Set
    End Property

    Public Property veranda_orientation_justif As String
        Get
            Return Nothing
        End Get
        Set(value As String)
        End Set
    End Property

    ''' <summary>
    ''' The three orientation flags are independent strings, so more than one can be set at a time.
    ''' </summary>
    Public Property Chk_veranda_N As String
    Public Property Chk_veranda_S As String
    Public Property Chk_veranda_EO As String
    Public Property Txt_veranda_data As String
    Public Property composant_specifique_u As String
    Public Property composant_specifique_sav As String
    Public Property Check_Txt_Descriptif_Manuel As String
    Public Property Txt_Descriptif_ADEME As String
    Public Property Isolation_degradee As String
    Public Property Calcul_Composant_xml As String
    Public Property Cmb_Isolation_mauvais As String
    ''' <summary>
    ''' The surface detail texts and SurfaceFinaleComposant are stored separately, and this class
    ''' does not keep them consistent with TxtSurface.
    ''' </summary>
    Public Property Detail_Calcul_surface As String
    Public Property Detail_Calcul_surface_donnant_sur_Sch As String
    Public Property Detail_Calcul_surface_donnant_sur_Sext As String
    Public Property SurfaceFinaleComposant As String
    Public Property data_fiche_technique As String
End Class
End Namespace
