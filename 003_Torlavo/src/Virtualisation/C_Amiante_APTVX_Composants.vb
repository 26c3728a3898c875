' Carries a pair of string properties, ref_parties and NomParties, with no logic or checks.
Namespace Virtualisation
Class C_Amiante_APTVX_Composants

    Public Sub New()

    End Sub

    Public Property ref_parties() As String
    Public Property NomParties() As String

End Class
End Namespace
