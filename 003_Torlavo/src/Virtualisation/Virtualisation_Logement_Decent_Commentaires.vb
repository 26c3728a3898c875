' Represents a row of two strings, a reference and a name, stored in private fields and read or
' replaced through properties that apply no conversion or validation. A companion Friend class
' declares Shared members typed as lists of that row, held once per type and reached through the
' class name.
Option Explicit On
Namespace Virtualisation
''' <summary>
''' Définit la classe C_Logement_Decent_Commentaires
''' </summary>
Friend Class C_Logement_Decent_Commentaires

    Private _ref_parties As String
    Private _NomParties As String

    Sub New()
    End Sub

    Sub New(__ref_parties As String, __NomParties As String)

    End Sub


    Public Property ref_parties As String
        Get
            ' Returns the stored reference unchanged, or Nothing when the setter has not been
            ' called since construction.
            Return _ref_parties
        End Get

        Set(ByVal value As String)
            _ref_parties = value
        End Set
    End Property

    Public Property NomParties As String
        Get
            Return _NomParties
        End Get

        Set(ByVal value As String)
            _NomParties = value
        End Set
    End Property
End Class
Friend Class Liste_Logement_Decent_Commentaires
    Private Shared _Logement_Decent_Commentaires As List(Of C_Logement_Decent_Commentaires)

    Public Shared Sub Creer_Liste_Logement_Decent_Commentaires()
    End Sub

    Public Shared Property Logement_Decent_Commentaires As List(Of C_Logement_Decent_Commentaires)
        Get
            Return Nothing
        End Get
        Set(value As List(Of C_Logement_Decent_Commentaires))
        End Set
    End Property

    Public Shared Property Logement_Decent_Commentaires_SansCreation As List(Of C_Logement_Decent_Commentaires)
        Get
            Return Nothing
        End Get
        Set(value As List(Of C_Logement_Decent_Commentaires))
        End Set
    End Property
End Class
End Namespace
