' Carries RefLieux and NomTypeHabitation as strings, filled after the empty constructor or
' together by the second constructor.
Namespace Virtualisation
Class C_General_surface_et_commentaires
    Public Property RefLieux As String
    Public Property NomTypeHabitation As String

    Public Sub New()
    End Sub

    Public Sub New(ByVal __RefLieux As String, ByVal __NomTypeHabitation As String)

        RefLieux = __RefLieux
        NomTypeHabitation = __NomTypeHabitation
    End Sub
End Class
End Namespace
