' Window that fills itself on load by passing itself and the "PVVviticole" string to
' Remonte_Donnees_PERVAL, and saves when Btn_PERVAL_V_Valider is clicked by passing the same pair
' to Sauver_Donnees_PERVAL. Those two helpers are its only link to outside data.
Imports Torlavo.Fonction_Communes
Imports Torlavo.ExportExcelCalc
Imports Torlavo.Ressources


Public Class FramePERVALBienViticole
    Inherits System.Windows.Forms.Form
    Private _noEvents As Boolean
    Private _formLoaded As Boolean
    Private MenuPriveList_Actualiser_Modele As System.Windows.Forms.ContextMenuStrip


    ''' <summary>
    ''' Load fires once, before the form is first shown, so the fields are filled before the user
    ''' sees them.
    ''' </summary>
    Private Sub OnLoadFramePrint(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadConfig()
    End Sub

    '#### Gestion des paramétrages

    Private Sub LoadConfig()
        Remonte_Donnees_PERVAL(Me, "PVVviticole")
    End Sub

    Private Sub Btn_ListeDechet_Impression_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    Private Sub menupriveclickList__Actualiser_Filtre(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)

    End Sub

    ''' <summary>
    ''' Saving runs only from this click; nothing in the form saves when it closes.
    ''' </summary>
    Private Sub Btn_PERVAL_M_Valider_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_PERVAL_V_Valider.Click
        Sauver_Donnees_PERVAL(Me, "PVVviticole")
    End Sub


    '#### IMPRESSION  
    Private Sub Generer_PDF()

    End Sub

    Private Sub Btn_PERVAL_L_Recuperer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
End Class
