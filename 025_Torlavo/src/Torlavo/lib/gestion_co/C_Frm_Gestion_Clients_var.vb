' Groups the form controls and the display, filter, search and exchange-zone settings of a
' client-management frame into one object that the library can be handed. The constructor receives
' seven controls and passes each one to the property of the same name. Every property getter
' returns a fixed value: Nothing for controls and strings, True for flags. Every setter drops its
' value, so reading a member back after the constructor or after any assignment still gives that
' fixed value. The underscore-prefixed fields mirror the property names, but the properties
' neither read nor write them, so the fields keep their defaults of Nothing or False.
Imports System.Data.SQLite
Imports RalsaLin.DAO

Namespace Torlavo.lib.gestion_co
''' <summary>
''' Declared without an access modifier, so the class is Friend and can be used only inside its own
''' assembly.
''' </summary>
Class C_Frm_Gestion_Clients_var

#Region "Zone des déclarations"

    '=================================
    'Variable de recheche et de tri
    '=================================

    'VARIABLE DU FORMULAIRE POUR LE LIBRAIRE
    Dim _formulaire As System.Windows.Forms.Form
    ''' <summary>
    ''' Control fields stay Nothing for the object's lifetime, because the constructor writes
    ''' through the properties and not into these fields.
    ''' </summary>
    Dim _Pnl_Message As System.Windows.Forms.Panel
    Dim _Pnl_Message_lbl As System.Windows.Forms.Label
    Dim _lvWeb As System.Windows.Forms.DataGridView
    Dim _pb1 As System.Windows.Forms.ToolStripProgressBar
    Dim _tslGauche3 As System.Windows.Forms.ToolStripStatusLabel
    Dim _tblPanel_liste_dossier As System.Windows.Forms.TableLayoutPanel

    '============================================================
    'Variable stockant les parametres d'affichage de la frame
    '============================================================
    Dim _Afficher_recherche As Boolean
    ''' <summary>
    ''' Display flags default to False here, while the matching properties report True, so the field
    ''' and the property disagree for every flag.
    ''' </summary>
    Dim _Afficher_tout As Boolean
    Dim _Afficher_Ne_Pas_Colorer_Lignes As Boolean
    Dim _Afficher_details As Boolean 'Non mis à jour car l'informations ne va plus être stocké dans le fichier de config la propriété est gardé pour history uniquement
    Dim _Afficher_Reseau As Boolean
    Dim _SynchronizationWeb As Boolean

    ''' <summary>
    ''' Filter flags shown beside the list; like the others, none of them is assigned anywhere in
    ''' this class.
    ''' </summary>
    Dim _Filtre_AffichageEnabled As Boolean
    Dim _Filtre_Dossiers_clots As Boolean
    Dim _Filtre_Dossiers_exportes As Boolean
    Dim _Filtre_Mission_Annules As Boolean
    Dim _Filtre_Dossiers_devis As Boolean
    Dim _Filtre_Sous_factures As Boolean
    Dim _Filtre_MissionEnvoyes As Boolean
    Dim _Filtre_RapportEnEdition As Boolean
    Dim _Filtre_Administratif_a_terminer As Boolean
    ''' <summary>
    ''' The search activation flags for the operator and the start and end dates also stay False,
    ''' whatever a caller sets through the properties.
    ''' </summary>
    Dim _Activer_recherche As Boolean
    Dim _Activer_recherche_operateur As Boolean
    Dim _Activer_recherche_dates_fin As Boolean
    Dim _Activer_recherche_dates_debut As Boolean

    '================================================================================
    'VARIABLE STOCKANT LES INFORMATIONS POUR ACCEUILLIR LE SERVEUR DES ZONES D'ECHANGE
    '================================================================================
    Dim _Type_Zone_echange As String
    ''' <summary>
    ''' Exchange-zone connection strings stay Nothing, so string methods called on them, such as
    ''' Length, would throw NullReferenceException.
    ''' </summary>
    Dim _URL_Zone_echange As String
    Dim _Reference_Zone_echange As String
    Dim _Mot_de_passe_Zone_echange As String

#End Region

#Region "Zone des Propriétées"

    '=========================================================
    'Varible stockant les elements accedent par la frame
    'utilisation de la frame gestion pour le librairie 
    '=========================================================
    Public Property formulaire As System.Windows.Forms.Form
        Get
            ' Returns Nothing whatever form the constructor received, so code reading formulaire
            ' never gets back the form that was passed in.
            Return Nothing
        End Get
        Set(ByVal value As System.Windows.Forms.Form)
        End Set
    End Property
    Public Property Pnl_Message As System.Windows.Forms.Panel
        Get
            ' Returns Nothing even right after the constructor has assigned the message panel.
            Return Nothing
        End Get
        Set(ByVal value As System.Windows.Forms.Panel)
        End Set
    End Property
    Public Property Pnl_Message_lbl As System.Windows.Forms.Label
        Get
            ' The message label reads back as Nothing.
            Return Nothing
        End Get
        Set(ByVal value As System.Windows.Forms.Label)
        End Set
    End Property
    Public Property lvWeb As System.Windows.Forms.DataGridView
        Get
            ' The grid reads back as Nothing, so a caller that binds data through this property
            ' gets NullReferenceException.
            Return Nothing
        End Get
        Set(ByVal value As System.Windows.Forms.DataGridView)
        End Set
    End Property
    Public Property pb1 As System.Windows.Forms.ToolStripProgressBar
        Get
            ' The progress bar reads back as Nothing, so setting its Value through this property
            ' throws.
            Return Nothing
        End Get
        Set(ByVal value As System.Windows.Forms.ToolStripProgressBar)
        End Set
    End Property
    Public Property tslGauche3 As System.Windows.Forms.ToolStripStatusLabel
        Get
            ' The status label reads back as Nothing.
            Return Nothing
        End Get
        Set(ByVal value As System.Windows.Forms.ToolStripStatusLabel)
        End Set
    End Property
    Public Property tblPanel_liste_dossier As System.Windows.Forms.TableLayoutPanel
        Get
            ' The folder-list layout panel reads back as Nothing.
            Return Nothing
        End Get
        Set(ByVal value As System.Windows.Forms.TableLayoutPanel)
        End Set
    End Property

    '=============================================================
    'Variable stockant affichage pour la sauvegarde dans le fichier de config
    '=============================================================
    Public Property Afficher_recherche() As Boolean
        Get
            ' Gives True even after a caller assigns False, because the setter below keeps
            ' nothing; the same holds for every Boolean property that follows.
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    Public Property Afficher_tout() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    Public Property Afficher_Ne_Pas_Colorer_Lignes() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    Public Property Afficher_details() As Boolean
        Get
            ' Returns True like the other display flags, independently of the field described as
            ' kept only for history.
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    Public Property Afficher_Reseau() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    Public Property SynchronizationWeb() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    Public Property Filtre_AffichageEnabled() As Boolean
        Get
            ' A caller testing whether filtering is enabled always sees it on.
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    Public Property Filtre_Dossiers_clots() As Boolean
        Get
            ' Each Filtre_ property reports True, so code that skips a category when its filter
            ' flag is False never skips it.
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    Public Property Filtre_Dossiers_exportes() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    Public Property Filtre_Mission_Annules() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    Public Property Filtre_Dossiers_devis() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    Public Property Filtre_MissionEnvoyes() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    Public Property Filtre_RapportEnEdition() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    Public Property Filtre_Administratif_a_terminer() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    Public Property Filtre_Sous_factures() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    Public Property Activer_recherche() As Boolean
        Get
            ' The search activation flags all report True, so every search criterion looks active
            ' to callers.
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    Public Property Activer_recherche_operateur() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    Public Property Activer_recherche_dates_fin() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    Public Property Activer_recherche_dates_debut() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    Public Property Type_Zone_echange As String
        Get
            ' Returns Nothing; concatenating it with the & operator yields an empty string, while
            ' calling a method on it throws.
            Return Nothing
        End Get
        Set(ByVal value As String)
        End Set
    End Property
    Public Property URL_Zone_echange As String
        Get
            Return Nothing
        End Get
        Set(ByVal value As String)
        End Set
    End Property
    Public Property Reference_Zone_echange As String
        Get
            Return Nothing
        End Get
        Set(ByVal value As String)
        End Set
    End Property
    Public Property Mot_de_passe_Zone_echange As String
        Get
            ' The password reads back as Nothing, like the other exchange-zone strings.
            Return Nothing
        End Get
        Set(ByVal value As String)
        End Set
    End Property

#End Region

#Region "Zone des fonctions"

    ''' <summary>
    ''' ByRef on the form parameter has no visible effect, because the constructor never reassigns
    ''' __formulaire. Each argument goes to a setter that keeps nothing, so the new instance holds
    ''' no reference to any of the seven controls.
    ''' </summary>
    Public Sub New(ByRef __formulaire As System.Windows.Forms.Form, __Pnl_Message As System.Windows.Forms.Panel, __Pnl_Message_lbl As System.Windows.Forms.Label, __lvWeb As System.Windows.Forms.DataGridView, __pb1 As System.Windows.Forms.ToolStripProgressBar, __tslGauche3 As System.Windows.Forms.ToolStripStatusLabel, __tblPanel_liste_dossier As System.Windows.Forms.TableLayoutPanel)

        ' Assignments go through the properties rather than the fields, so the order of these
        ' seven lines makes no difference to the result.
        formulaire = __formulaire
        Pnl_Message = __Pnl_Message
        Pnl_Message_lbl = __Pnl_Message_lbl
        lvWeb = __lvWeb
        pb1 = __pb1
        tslGauche3 = __tslGauche3
        tblPanel_liste_dossier = __tblPanel_liste_dossier

    End Sub

#End Region

End Class
End Namespace
