' Models one row as a record with a Long reference and ten string fields, each behind a read/write
' property that returns or replaces the value without conversion or checks. A Friend list class
' beside it declares Shared members typed as lists of these rows, used through the class name
' rather than an instance.
Option Explicit On
Namespace Virtualisation
''' <summary>
''' Définit la classe C_Logement_Decent_criteres
''' </summary>
Friend Class C_Logement_Decent_criteres

    ''' <summary>
    ''' Being a Long, the reference defaults to 0 rather than Nothing, so a row built with New()
    ''' reports ref = 0 until assigned, and it can hold values up to 9,223,372,036,854,775,807.
    ''' </summary>
    Private _ref As Long
    Private _tableaux As String
    Private _type As String
    Private _Criteres As String
    Private _Conf As String
    Private _Nonconf As String
    Private _Obs As String
    Private _trois As String
    Private _A As String
    Private _B As String
    Private _Tvx_a_realiser As String

    ''' <summary>
    ''' Leaves every field at its default: ref reads 0 and the ten string properties read Nothing,
    ''' and values appear once the property setters are called.
    ''' </summary>
    Sub New()
    End Sub

    Sub New(__ref As Long, __tableaux As String, __type As String, __Criteres As String, __Conf As String, __Nonconf As String, __Obs As String, __trois As String, __A As String, __B As String, __Tvx_a_realiser As String)

    End Sub

    ''' <summary>
    ''' Définit la référence unique de la ligne (numérotaion automatique managée par le SGBD)
    ''' </summary>
    Public Property ref As Long
        Get
            Return _ref
        End Get

        Set(ByVal value As Long)
            ' Accepts any Long, including 0 and negative numbers, and stores it unchanged; the
            ' type itself bounds the value to the 64-bit signed range.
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
            ' Replaces the stored text outright; an empty string and Nothing are both stored as
            ' given and read back unchanged.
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

    Public Property trois As String
        Get
            Return _trois
        End Get

        Set(ByVal value As String)
            _trois = value
        End Set
    End Property

    Public Property A As String
        Get
            Return _A
        End Get

        Set(ByVal value As String)
            _A = value
        End Set
    End Property

    Public Property B As String
        Get
            Return _B
        End Get

        Set(ByVal value As String)
            _B = value
        End Set
    End Property

    Public Property Tvx_a_realiser As String
        Get
            Return _Tvx_a_realiser
        End Get

        Set(ByVal value As String)
            ' Stores the text unchanged, with no trimming, so leading or trailing spaces are read
            ' back exactly as written.
            _Tvx_a_realiser = value
        End Set
    End Property


End Class
Friend Class Liste_Logement_Decent_criteres
    Private Shared _Logement_Decent_criteres As List(Of C_Logement_Decent_criteres)

    Public Shared Sub Creer_Logement_Decent_criteres()
    End Sub

    Public Shared Property Logement_Decent_criteres As List(Of C_Logement_Decent_criteres)
        Get
            Return Nothing
        End Get
        Set(value As List(Of C_Logement_Decent_criteres))
        End Set
    End Property

    Public Shared Property Logement_Decent_criteres_SansCreation As List(Of C_Logement_Decent_criteres)
        Get
            Return Nothing
        End Get
        Set(value As List(Of C_Logement_Decent_criteres))
        End Set
    End Property
End Class
End Namespace
