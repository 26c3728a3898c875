' Plain record of a reference key and a display name; Liste_CREP_Repere_plan builds its default
' entries through the two-argument constructor, which takes the reference first.
Namespace Virtualisation
Class C_CREP_Repere_plan
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Constructeur à 2 paramètres
    ''' </summary>
    ''' <param name="__NomParties">Nom</param>
    Public Sub New(ByVal __ref_parties As String, ByVal __NomParties As String)


        NomParties = __NomParties
        ref_parties = __ref_parties


    End Sub

    Public Property ref_parties As String
    Public Property NomParties As String

End Class
End Namespace
