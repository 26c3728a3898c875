' Represents a row of two strings, a reference and a name, kept in private fields and exposed
' through read/write properties that store values without checks. The accompanying Friend class
' declares Shared members typed as lists of that row, so their state belongs to the type and is
' reached without an instance.
Option Explicit On
Namespace Virtualisation
''' <summary>
''' Définit la classe C_Logement_Decent_Travaux
''' </summary>
Friend Class C_Logement_Decent_Travaux

    Private _ref_parties As String
    Private _NomParties As String

    Sub New()
    End Sub

    Sub New(__ref_parties As String, __NomParties As String)

    End Sub


    Public Property ref_parties As String
        Get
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
Friend Class Liste_Logement_Decent_Travaux
    ''' <summary>
    ''' Being Shared, this is one slot per type for the life of the application domain, and it
    ''' starts as Nothing.
    ''' </summary>
    Private Shared _Logement_Decent_Travaux As List(Of C_Logement_Decent_Travaux)

    Public Shared Sub Creer_Liste_Logement_Decent_Travaux()
    End Sub

    Public Shared Property Logement_Decent_Travaux As List(Of C_Logement_Decent_Travaux)
        Get
            Return Nothing
        End Get
        Set(value As List(Of C_Logement_Decent_Travaux))
        End Set
    End Property

    Public Shared Property Logement_Decent_Travaux_SansCreation As List(Of C_Logement_Decent_Travaux)
        Get
            Return Nothing
        End Get
        Set(value As List(Of C_Logement_Decent_Travaux))
        End Set
    End Property
End Class
End Namespace
