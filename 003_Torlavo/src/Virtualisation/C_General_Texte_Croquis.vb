' Carries ref_parties, NomParties and Nom as strings, filled after the empty constructor or in
' that order by the second one.
Namespace Virtualisation
Class C_General_Texte_Croquis
    Public Property ref_parties As String
    Public Property NomParties As String
    Public Property Nom As String

    Public Sub New()
    End Sub

    Public Sub New(ByVal __ref_parties As String, ByVal __NomParties As String, ByVal __Nom As String)

        ref_parties = __ref_parties
        NomParties = __NomParties
        Nom = __Nom
    End Sub
End Class
End Namespace
