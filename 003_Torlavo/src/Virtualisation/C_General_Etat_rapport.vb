' Carries RefLieux, Num and Nom as strings, assigned after the empty constructor or all three at
' once by the second one.
Namespace Virtualisation
Class C_General_Etat_rapport
    Public Property RefLieux As String
    Public Property Num As String
    Public Property Nom As String

    Public Sub New()
    End Sub

    Public Sub New(ByVal __RefLieux As String, ByVal __Num As String, _
                   ByVal __Nom As String)

        RefLieux = __RefLieux
        Num = __Num
        Nom = __Nom

    End Sub
End Class
End Namespace
