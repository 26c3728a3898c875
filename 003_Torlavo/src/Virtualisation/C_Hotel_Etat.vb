' Carries two strings, ref_parties and NomParties, set through the properties or together by the
' two-argument constructor.
Option Explicit On

Namespace Virtualisation
Class C_Hotel_Etat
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
