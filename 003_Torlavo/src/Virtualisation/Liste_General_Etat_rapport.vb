' Keeps a shared list of C_General_Etat_rapport, loaded from
' Liste_General_Elements.Lister_General_Etat_rapport on the first read of General_Etat_rapport and
' reused afterwards.
Namespace Virtualisation
Class Liste_General_Etat_rapport
    Private Shared _General_Etat_rapport As List(Of C_General_Etat_rapport)

    Public Shared Sub Creer_Liste_General_Etat_rapport()
        General_Etat_rapport = Liste_General_Elements.Lister_General_Etat_rapport()
    End Sub

    Public Shared Property General_Etat_rapport As List(Of C_General_Etat_rapport)
        Get
            ' A list set to Nothing is loaded anew on the next read.
            If _General_Etat_rapport Is Nothing Then Creer_Liste_General_Etat_rapport()
            Return Liste_General_Etat_rapport._General_Etat_rapport
        End Get
        Set(value As List(Of C_General_Etat_rapport))
            Liste_General_Etat_rapport._General_Etat_rapport = value
        End Set
    End Property
End Class
End Namespace
