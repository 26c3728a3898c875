''' <summary>
''' The choice of components that the explorer's buttons "effacer les choix" clear (Effacer_Tous_Choix):
''' its choices are its check boxes.
''' </summary>
Friend Class Frm_ChoixDesComposants
    Inherits Form

    Friend Sub Effacer_Tous_Choix()
        For Each _choix In Controls.OfType(Of CheckBox)()
            _choix.Checked = False
        Next
    End Sub
End Class
