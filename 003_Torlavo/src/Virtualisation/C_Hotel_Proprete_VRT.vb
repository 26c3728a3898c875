' Models a row made of two strings, a reference and a name, held in private fields behind
' read/write properties that store and return them unchanged. A second Friend class gathers shared
' members typed as lists of that row, reached through the class name rather than an instance.
Option Explicit On
Namespace Virtualisation
''' <summary>
''' Définit la classe C_Hotel_Proprete_VRT
''' </summary>
Friend Class C_Hotel_Proprete_VRT

    ''' <summary>
    ''' Stays Nothing until the ref_parties setter runs, because the parameterless constructor
    ''' assigns nothing.
    ''' </summary>
    Private _ref_parties As String
    Private _NomParties As String

    Sub New()
    End Sub

    Sub New(__ref_parties As String, __NomParties As String)

    End Sub

    ''' <summary>
    ''' Définit la référence unique de la ligne (numérotaion automatique managée par le SGBD)
    ''' </summary>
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
            ' Stores the value as given, so Nothing or an empty string is kept without trimming or
            ' checks.
            _NomParties = value
        End Set
    End Property
End Class
    Friend Class Liste_Hotel_Proprete_VRT
    Private Shared _Hotel_Proprete_VRT As List(Of C_Hotel_Proprete_VRT)

    Public Shared Sub Creer_Liste_Hotel_Proprete_VRT()
    End Sub

    Public Shared Property Hotel_Proprete_VRT As List(Of C_Hotel_Proprete_VRT)
        Get
            Return Nothing
        End Get
        Set(value As List(Of C_Hotel_Proprete_VRT))
        End Set
    End Property

    Public Shared Property Hotel_Proprete_VRT_SansCreation As List(Of C_Hotel_Proprete_VRT)
        Get
            Return Nothing
        End Get
        Set(value As List(Of C_Hotel_Proprete_VRT))
        End Set
    End Property
End Class
End Namespace
