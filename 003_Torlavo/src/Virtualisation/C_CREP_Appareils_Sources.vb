' Plain data holder for an id and nom pair; the empty constructor leaves both Nothing until they
' are set.
Namespace Virtualisation
Friend Class C_CREP_Appareils_Sources
    'Objet CREP_Appareils_Sources

    Public Property id As String
    Public Property nom As String


    Public Sub New()

    End Sub

    Public Sub New(__id As String, __nom As String)
        id = __id
        nom = __nom

    End Sub

End Class


End Namespace
