' Models one row as a record of seven strings, a reference followed by six text fields, each
' behind a read/write property that stores and returns the value unchanged. A Friend list class
' next to it declares Shared members typed as lists of these rows, reached through the class name
' without an instance.
Option Explicit On
Namespace Virtualisation
''' <summary>
''' Définit la classe C_Piscine_criteres
''' </summary>
Friend Class C_Piscine_criteres

    ''' <summary>
    ''' Declared as String, unlike the Long ref in C_Logement_Decent_criteres, so an unset row
    ''' reports Nothing instead of 0, and a value such as "0012" keeps its leading zeros.
    ''' </summary>
    Private _ref As String
    Private _tableaux As String
    Private _type As String
    Private _Criteres As String
    Private _Conf As String
    Private _Nonconf As String
    Private _Obs As String

    ''' <summary>
    ''' Leaves all seven fields at Nothing, and values appear once the property setters are called.
    ''' </summary>
    Sub New()
    End Sub

    Sub New(__ref As String, __tableaux As String, __type As String, __Criteres As String, __Conf As String, __Nonconf As String, __Obs As String)

    End Sub

    ''' <summary>
    ''' Définit la référence unique de la ligne (numérotaion automatique managée par le SGBD)
    ''' </summary>
    Public Property ref As String
        Get
            Return _ref
        End Get

        Set(ByVal value As String)
            _ref = value
        End Set
    End Property

    Public Property tableaux As String
        Get
            Return _tableaux
        End Get

        Set(ByVal value As String)
            _tableaux = value
        End Set
    End Property

    Public Property type As String
        Get
            Return _type
        End Get

        Set(ByVal value As String)
            _type = value
        End Set
    End Property

    Public Property Criteres As String
        Get
            Return _Criteres
        End Get

        Set(ByVal value As String)
            ' Replaces the stored text outright, accepting Nothing or an empty string without
            ' checks.
            _Criteres = value
        End Set
    End Property

    Public Property Conf As String
        Get
            Return _Conf
        End Get

        Set(ByVal value As String)
            _Conf = value
        End Set
    End Property

    Public Property Nonconf As String
        Get
            Return _Nonconf
        End Get

        Set(ByVal value As String)
            _Nonconf = value
        End Set
    End Property

    Public Property Obs As String
        Get
            Return _Obs
        End Get

        Set(ByVal value As String)
            _Obs = value
        End Set
    End Property
End Class
Friend Class Liste_Piscine_criteres
    ''' <summary>
    ''' Being Shared, this is a single slot for the type rather than one per instance, and it starts
    ''' as Nothing.
    ''' </summary>
    Private Shared _Piscine_criteres As List(Of C_Piscine_criteres)

    Public Shared Sub Creer_Piscine_criteres()
    End Sub

    Public Shared Property Piscine_criteres As List(Of C_Piscine_criteres)
        Get
            Return Nothing
        End Get
        Set(value As List(Of C_Piscine_criteres))
        End Set
    End Property

    Public Shared Property Piscine_criteres_SansCreation As List(Of C_Piscine_criteres)
        Get
            Return Nothing
        End Get
        Set(value As List(Of C_Piscine_criteres))
        End Set
    End Property
End Class
End Namespace
