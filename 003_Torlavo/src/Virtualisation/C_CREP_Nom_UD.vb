' Plain record pairing a reference key, a display name and a zone reference; the three-argument
' constructor fills all three, while the parameterless one leaves them Nothing.
Namespace Virtualisation
Class C_CREP_Nom_UD
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Constructeur à 3 paramètres
    ''' </summary>
    ''' <param name="__NomParties">Nom</param>
    Public Sub New(ByVal __ref_parties As String, ByVal __NomParties As String, ByVal __ref_zone As String)

        NomParties = __NomParties
        ref_parties = __ref_parties
        ref_zone = __ref_zone

    End Sub

    Public Property ref_parties As String
    Public Property NomParties As String
    Public Property ref_zone As String
End Class
End Namespace
