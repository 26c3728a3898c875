' Carries two strings, ref_parties and NomParties, set after the empty constructor or together by
' the second one.
Namespace Virtualisation
Class C_General_Photo_Description
    Public Property ref_parties As String
    Public Property NomParties As String

    Public Sub New()
    End Sub

    Public Sub New(ByVal __ref_parties As String, ByVal __NomParties As String)

        ref_parties = __ref_parties
        NomParties = __NomParties
    End Sub
End Class
End Namespace
