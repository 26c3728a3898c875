' Stores a franchise name and a file string given to the constructor, plus a missions string that
' stays Nothing until set. Each one is a plain read/write property with no checks.
Imports Torlavo.Fonction_Communes.C_Mode_Client
Imports Torlavo.Fonction_Communes.C_Langues_Logiciel

Namespace Torlavo.Fonction_Communes
Public Class C_Franchises
    Private _Nom_Franchise As String
    Private _File As String
    Private _missions As String


    ''' <summary>
    ''' This is the only constructor, so each instance starts with a name and a file; either may
    ''' still be Nothing or empty, since neither is checked.
    ''' </summary>
    Sub New(ByVal __Nom_Franchise As String, ByVal __File As String)

        _Nom_Franchise = __Nom_Franchise
        _File = __File

    End Sub

    Public Property Nom_Franchise As String
        Get
            Return _Nom_Franchise
        End Get
        Set(ByVal value As String)
            _Nom_Franchise = value
        End Set
    End Property

    Public Property File As String
        Get
            Return _File
        End Get
        Set(ByVal value As String)
            _File = value
        End Set
    End Property

    Public Property Missions As String
        Get
            Return _missions

        End Get
        Set(ByVal value As String)
            _missions = value
        End Set
    End Property

End Class
End Namespace
