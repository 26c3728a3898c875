' On load, the frame passes itself and the key "PVIimmeuble" to Remonte_Donnees_PERVAL; a click on
' the validate button passes the same two values to Sauver_Donnees_PERVAL.
Imports VIBlend.WinForms.Controls
Public Class FramePERVALImmeuble
    Public Sub New()


        InitializeComponent()     'Cet appel est requis par la conception.
    End Sub
    Dim _noEvents As Boolean
    Dim _formLoaded As Boolean
    Dim MenuPriveList_Actualiser_Modele As ContextMenuStrip
    ''' <summary>
    ''' Load fires after the constructor's InitializeComponent, so the designer controls already
    ''' exist when LoadConfig runs.
    ''' </summary>
    Private Sub OnLoadFramePrint(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadConfig()
    End Sub
    Private Sub LoadConfig()
        Remonte_Donnees_PERVAL(Me, "PVIimmeuble")
    End Sub
    Private Sub Btn_ListeDechet_Impression_Click(sender As Object, e As System.Windows.Forms.MouseEventArgs)

    End Sub
    Private Sub menupriveclickList__Actualiser_Filtre(sender As Object, e As ToolStripItemClickedEventArgs)

    End Sub

    ''' <summary>
    ''' The key must match the one in LoadConfig, or saving and reloading would use different keys.
    ''' </summary>
    Private Sub Btn_PERVAL_I_Valider_Click(sender As Object, e As EventArgs) Handles Btn_PERVAL_I_Valider.Click
        Sauver_Donnees_PERVAL(Me, "PVIimmeuble")
    End Sub

    Private Sub Generer_PDF()

    End Sub

    Private Sub Btn_PERVAL_A_Recuperer_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub Btn_PERVAL_I_Recuperer_Click(sender As Object, e As EventArgs) Handles Btn_PERVAL_I_Recuperer.Click


    End Sub


End Class
