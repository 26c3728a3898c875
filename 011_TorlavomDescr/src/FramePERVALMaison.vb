''' <summary>
''' Form that, on Load, passes itself and the key "PVMmaison" to Remonte_Donnees_PERVAL, and whose
''' Valider button passes the same pair to Sauver_Donnees_PERVAL. Both calls must keep that key
''' identical, or saving and loading would use different keys.
''' </summary>
Public Class FramePERVALMaison

    Dim _noEvents As Boolean
    Dim _formLoaded As Boolean
    Dim MenuPriveList_Actualiser_Modele As ContextMenuStrip

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    '----------------------------------------------
    Private Sub OnLoadFramePrint(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        LoadConfig()
    End Sub
    '----------------------------------------------
    Private Sub LoadConfig()
        ' Runs during Load, after InitializeComponent in New has built the controls, so the helper
        ' receives a form whose controls already exist.
        Remonte_Donnees_PERVAL(Me, "PVMmaison")
        Exit Sub
    End Sub
    '----------------------------------------------
    Private Sub Btn_ListeDechet_Impression_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Exit Sub
    End Sub

    '-------------------------------------------------
    Private Sub menupriveclickList__Actualiser_Filtre(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)
        Exit Sub
    End Sub

    Private Sub Btn_PERVAL_M_Valider_Click(sender As Object, e As EventArgs) Handles Btn_PERVAL_M_Valider.Click
        ' Only this click calls the save helper, so closing the form without clicking it saves
        ' nothing.
        Sauver_Donnees_PERVAL(Me, "PVMmaison")
    End Sub

    Private Sub Generer_PDF()

    End Sub

    Private Sub Btn_PERVAL_M_Recuperer_Click(sender As Object, e As EventArgs) Handles Btn_PERVAL_M_Recuperer.Click

    End Sub
End Class
