' Holds one item's three text values, ref, ColoredButton and Description, as plain read-write
' properties. The Photo list holders in this namespace keep these objects in shared lists.
Namespace Virtualisation

Public Class C_Mdl_Dev_Interne_Photo 'Classe représentant un créabalise Interne
    ''' <summary>
    ''' Setters store whatever value they are given with no check, so a property read before it is
    ''' assigned returns Nothing.
    ''' </summary>
    Private _ref As String
    Public Property ref() As String
        Get
            Return _ref
        End Get
        Set(ByVal value As String)
            _ref = value
        End Set
    End Property


    Private _ColoredButton As String
    Public Property ColoredButton() As String
        Get
            Return _ColoredButton
        End Get
        Set(ByVal value As String)
            _ColoredButton = value
        End Set
    End Property

    Private _Description As String
    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal value As String)
            _Description = value
        End Set
    End Property

End Class

End Namespace
