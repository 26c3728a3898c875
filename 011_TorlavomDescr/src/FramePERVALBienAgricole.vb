Imports System.Math
Imports Torlavo.Triangulation.Calculs
Imports System.Data.SqlClient
Imports Torlavo_Terrain_Dll.clsPDF
Imports Torlavo.Ressources
Imports Torlavo.PDF.clsPDF
Imports Torlavo.Fonction_Communes

''' <summary>
''' Entry form for an agricultural property description. Valider is the AcceptButton, so pressing
''' Enter triggers it.
''' </summary>
Public Class FramePERVALBienAgricole
    Private _noEvents As Boolean
    Private _formLoaded As Boolean
    Dim MenuPriveList_Actualiser_Modele As System.Windows.Forms.ContextMenuStrip


#Region "Constructeur"
    ''' <summary>
    ''' _formLoaded is cleared before InitializeComponent, so any handler fired while controls are
    ''' created sees the form as not yet loaded.
    ''' </summary>
    Public Sub New()
        'Indique au système  formLoaded =false  sinon , il interprete certaines procédures d'initialisation plusieurs fois et cela leur pête la tête"
        _formLoaded = False

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().

        Me.UseTorlavoIcon()
        ' Ajouter un Handler au moment d'ouvrir la fmenuPrive pour charger config et utilisation
        AddHandler Me.Load, AddressOf Me.OnLoadFramePrint

        'Pour rendre le Handler dépendant du Language de l'utilisateur
        initform()


    End Sub

#End Region

#Region "LoadFramePrint : Chargement, Sauvegarde et Config"
    Private Sub OnLoadFramePrint(sender As Object, e As EventArgs)

        ' _noEvents stays true only while LoadConfig runs, and it is cleared before _formLoaded is
        ' set.
        Me._noEvents = True

        LoadConfig()

        Me._noEvents = False


        _formLoaded = True

    End Sub

    Private Sub LoadConfig()
        Remonte_Donnees_PERVAL(Me, "PVAGagricole")
    End Sub

#End Region

#Region "Bouton de menu .AddHandler"
    Private Sub Btn_ListeDechet_Impression_Click(sender As Object, e As MouseEventArgs)

        Select Case e.Button
            Case Windows.Forms.MouseButtons.Left

            Case Windows.Forms.MouseButtons.Right

                ' A right click goes further only in ProgMode or for users in the Developper role;
                ' everyone else stops here.
                If Not ProgMode AndAlso Not My.User.IsInRole(TorlavoRole.Developper) Then
                    Exit Sub
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Chaque item du Context menu privé de list Actualiser sert à 
    ''' définir un paramètre de filtre suivant lequel Valider doit 
    ''' gérer l'utilisation des données
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub menupriveclickList__Actualiser_Filtre(sender As Object, e As System.Windows.Forms.ToolStripItemClickedEventArgs)

    End Sub

#End Region

#Region "GeneratePDF"
    Private Sub Btn_PERVAL_M_Valider_Click(sender As Object, e As EventArgs) Handles Btn_PERVAL_AG_Valider.Click
        Sauver_Donnees_PERVAL(Me, "PVAGagricole")
        Generer_PDF()


    End Sub

    Private Sub Generer_PDF()

    End Sub

    Private Sub Btn_PERVAL_L_Recuperer_Click(sender As Object, e As EventArgs)

    End Sub

#End Region
End Class
