' Describes a row of two strings, a reference and a name, held in private fields behind read/write
' properties that hand back exactly what was stored. A Friend list class next to it carries Shared
' members typed as lists of that row, bound to the type rather than to an instance.
Option Explicit On
Namespace Virtualisation
''' <summary>
''' Définit la classe C_Hotel_Proprete_VV
''' </summary>
Friend Class C_Hotel_Proprete_VV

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
            ' Overwrites the previous name with no comparison, so assigning the same value twice
            ' or assigning Nothing is accepted.
            _NomParties = value
        End Set
    End Property
End Class
Friend Class Liste_Hotel_Proprete_VV
    Private Shared _Hotel_Proprete_VV As List(Of C_Hotel_Proprete_VV)

    Public Shared Sub Creer_Liste_Hotel_Proprete_VV()
    End Sub

    Public Shared Property Hotel_Proprete_VV As List(Of C_Hotel_Proprete_VV)
        Get
            Return Nothing
        End Get
        Set(value As List(Of C_Hotel_Proprete_VV))
        End Set
    End Property

    Public Shared Property Hotel_Proprete_VV_SansCreation As List(Of C_Hotel_Proprete_VV)
        Get
            Return Nothing
        End Get
        Set(value As List(Of C_Hotel_Proprete_VV))
        End Set
    End Property
End Class

End Namespace
