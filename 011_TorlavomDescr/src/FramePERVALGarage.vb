''' <summary>
''' Fills the frame's controls on load by passing the form itself and the key "PVGgarage" to
''' Remonte_Donnees_PERVAL, and passes the same form and key to Sauver_Donnees_PERVAL when the
''' validate button is clicked.
''' </summary>
Public Class FramePERVALGarage

    Dim _noEvents As Boolean
    Dim _formLoaded As Boolean
    Dim MenuPriveList_Actualiser_Modele As ContextMenuStrip


    Private Sub OnLoadFramePrint(sender As Object, e As EventArgs) Handles Me.Load
        LoadConfig()
    End Sub

    ''' <summary>
    ''' Called only from the Load handler, so the controls are filled once, when the form opens.
    ''' </summary>
    Private Sub LoadConfig()
        Remonte_Donnees_PERVAL(Me, "PVGgarage")
    End Sub


#Region " ----------------- Buttons Liste Dechets -----------------"

    Private Sub Btn_ListeDechet_Impression_Click(sender As Object, e As MouseEventArgs)

    End Sub


    Private Sub menupriveclickList__Actualiser_Filtre(sender As Object, e As ToolStripItemClickedEventArgs)

    End Sub


    ''' <summary>
    ''' Uses the same key string as LoadConfig, so renaming one means renaming the other.
    ''' </summary>
    Private Sub Btn_PERVAL_M_Valider_Click(sender As Object, e As EventArgs) Handles Btn_PERVAL_G_Valider.Click
        Sauver_Donnees_PERVAL(Me, "PVGgarage")
    End Sub


    Private Sub Generer_PDF()


    End Sub


#End Region


    Private Sub Btn_PERVAL_G_Recuperer_Click(sender As Object, e As EventArgs) Handles Btn_PERVAL_G_Recuperer.Click
    End Sub
End Class
