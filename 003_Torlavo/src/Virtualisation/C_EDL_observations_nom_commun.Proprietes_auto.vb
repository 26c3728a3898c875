' Carries a reference string and a name as two settable properties, set by the second constructor
' or left Nothing by the first.
Namespace Virtualisation
Class C_EDL_observations_nom_commun
    Public Sub New()

    End Sub
    Public Sub New(__ref_parties As String, __NomParties As String)
        ref_parties = __ref_parties
        NomParties = __NomParties
    End Sub

    Public Property ref_parties As String
    Public Property NomParties As String

End Class
End Namespace
