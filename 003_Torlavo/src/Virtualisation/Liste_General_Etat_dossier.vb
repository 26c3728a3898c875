' Keeps a shared list of C_General_Etat_dossier that is filled from
' Liste_General_Elements.Lister_General_Etat_dossier the first time General_Etat_dossier is read,
' then reused.
Namespace Virtualisation
Class Liste_General_Etat_dossier
    Private Shared _General_Etat_dossier As List(Of C_General_Etat_dossier)

    Public Shared Sub Creer_Liste_General_Etat_dossier()
        General_Etat_dossier = Liste_General_Elements.Lister_General_Etat_dossier()
    End Sub

    Public Shared Property General_Etat_dossier As List(Of C_General_Etat_dossier)
        Get
            ' Assigning Nothing through the setter makes the next read load again.
            If _General_Etat_dossier Is Nothing Then Creer_Liste_General_Etat_dossier()
            Return Liste_General_Etat_dossier._General_Etat_dossier
        End Get
        Set(value As List(Of C_General_Etat_dossier))
            Liste_General_Etat_dossier._General_Etat_dossier = value
        End Set
    End Property
End Class
End Namespace
