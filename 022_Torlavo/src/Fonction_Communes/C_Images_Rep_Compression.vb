' Describes one directory's image compression settings: its path and limits on size in Ko, height
' and width. All four are kept as strings, so callers must parse the limits and handle Nothing,
' empty or non-numeric text.
Imports Torlavo.Fonction_Communes.C_Mode_Client
Imports Microsoft.Win32

Namespace Torlavo.Fonction_Communes
Public Class C_Images_Rep_Compression

    Private _Repertoire As String

    Private _poids_max_Ko As String
    Private _Height_Max As String
    Private _Width_Max As String

    ''' <summary>
    ''' Sets nothing, so every property stays Nothing until it is assigned through its setter.
    ''' </summary>
    Sub New()

    End Sub

    Public Property Repertoire As String
        Get
            Return _Repertoire
        End Get
        Set(ByVal value As String)
            _Repertoire = value
        End Set
    End Property

    Public Property poids_max_Ko As String
        Get
            Return _poids_max_Ko
        End Get
        Set(ByVal value As String)
            _poids_max_Ko = value
        End Set
    End Property


    Public Property Height_Max As String
        Get
            Return _Height_Max
        End Get
        Set(ByVal value As String)
            _Height_Max = value
        End Set
    End Property
    Public Property Width_Max As String
        Get
            Return _Width_Max
        End Get
        Set(ByVal value As String)
            _Width_Max = value
        End Set
    End Property
End Class
End Namespace
