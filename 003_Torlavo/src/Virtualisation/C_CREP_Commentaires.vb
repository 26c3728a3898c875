' Stores a ref_parties and NomParties pair; the parameterless constructor leaves both strings
' Nothing until the properties are assigned.
Namespace Virtualisation
Friend Class C_CREP_Commentaires
    'Objet CREP_Commentaires

    Public Property ref_parties As String
    Public Property NomParties As String


    Public Sub New()

    End Sub

    Public Sub New(__ref_parties As String, __NomParties As String)
        ref_parties = __ref_parties
        NomParties = __NomParties

    End Sub

End Class


End Namespace
