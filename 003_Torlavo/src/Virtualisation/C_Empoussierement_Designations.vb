' Plain holder for two settable strings, ref_parties and NomParties, with no validation.
Namespace Virtualisation
Class C_Empoussierement_Designations

    Public Sub New()

    End Sub

    Public Property ref_parties() As String
    Public Property NomParties() As String

End Class
End Namespace
