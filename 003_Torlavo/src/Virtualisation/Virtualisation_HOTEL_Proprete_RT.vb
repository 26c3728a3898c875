' Models a row of two strings, a reference and a name, kept in private fields and exposed through
' read/write properties with no conversion or checks. A second Friend class gathers Shared members
' typed as lists of that row, so they are used through the class name instead of an object.
Option Explicit On

Namespace Virtualisation
''' <summary>
''' Définit la classe C_HOTEL_Proprete_RT.
''' </summary>
Friend Class C_HOTEL_Proprete_RT

    Private _ref_parties As String
    Private _NomParties As String

    ''' <summary>
    ''' Leaves both fields at their String default, so a fresh instance reports Nothing for
    ''' ref_parties and NomParties until they are assigned.
    ''' </summary>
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
            _NomParties = value
        End Set
    End Property

End Class


Friend Class Liste_HOTEL_Proprete_RT

    Private Shared _HOTEL_Proprete_RT As List(Of C_HOTEL_Proprete_RT)

    Public Shared Sub Creer_Liste_HOTEL_Proprete_RT()

    End Sub

    Public Shared Property HOTEL_Proprete_RT As List(Of C_HOTEL_Proprete_RT)
        Get
            Return Nothing
        End Get
        Set(value As List(Of C_HOTEL_Proprete_RT))

        End Set
    End Property

    Public Shared Property HOTEL_Proprete_RT_SansCreation As List(Of C_HOTEL_Proprete_RT)
        Get
            Return Nothing
        End Get
        Set(value As List(Of C_HOTEL_Proprete_RT))

        End Set
    End Property

End Class
End Namespace
