' Holds one deterioration entry: an uppercase display name set by the one-argument constructor,
' and a reference string assigned separately afterwards.
Namespace Virtualisation
Class C_CREP_Etat_Conservation

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Constructeur à 1 paramètre
    ''' </summary>
    ''' <param name="__NomParties">Nom</param>
    Public Sub New(ByVal __NomParties As String)

        NomParties = __NomParties

    End Sub

    Public Property ref_parties As String
    Public Property NomParties As String

End Class
End Namespace
