' Models a row of two strings, a reference and a name, that can be filled in one step through the
' two-argument constructor or set piecemeal through read/write properties. A companion Friend
' class holds shared members typed as lists of that row, used through the class name without an
' instance.
Option Explicit On

Namespace Virtualisation
''' <summary>
''' Définit la classe C_HOTEL_Proprete_RL.
''' </summary>
Friend Class C_HOTEL_Proprete_RL

    Private _ref_parties As String
    Private _NomParties As String

    Sub New()
    End Sub

    Sub New(__ref_parties As String, __NomParties As String)
        ' Arguments map by position: New("12", "Hall") leaves ref_parties at "12" and NomParties
        ' at "Hall", and since both parameters are String, swapping them at a call site swaps the
        ' fields with no error.
        _ref_parties = __ref_parties
        _NomParties = __NomParties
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


Friend Class Liste_HOTEL_Proprete_RL

    Private Shared _HOTEL_Proprete_RL As List(Of C_HOTEL_Proprete_RL)

    Public Shared Sub Creer_Liste_HOTEL_Proprete_RL()

    End Sub

    Public Shared Property HOTEL_Proprete_RL As List(Of C_HOTEL_Proprete_RL)
        Get
            Return Nothing
        End Get
        Set(value As List(Of C_HOTEL_Proprete_RL))

        End Set
    End Property

    Public Shared Property HOTEL_Proprete_RL_SansCreation As List(Of C_HOTEL_Proprete_RL)
        Get
            Return Nothing
        End Get
        Set(value As List(Of C_HOTEL_Proprete_RL))

        End Set
    End Property

End Class
End Namespace
