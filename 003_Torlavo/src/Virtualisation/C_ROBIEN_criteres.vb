' Holds one record of seven text values, each a read-write property over its own private field,
' with ref kept as a String. Objects come from the empty constructor, which leaves every value as
' Nothing, or from the seven-argument constructor, which passes each value through its property
' setter.
Namespace Virtualisation
Friend Class C_ROBIEN_criteres
    ''' <summary>
    ''' This ref is text, whereas the matching PTZ criteria class stores ref as a Long. Code that
    ''' moves records between the two classes must convert the value.
    ''' </summary>
    Private _ref As String
    Private _tableaux As String
    Private _type As String
    Private _Criteres As String
    Private _Conf As String
    Private _Nonconf As String
    Private _Obs As String

    Sub New()

    End Sub
    ''' <summary>
    ''' All seven parameters are strings taken by position, so the compiler cannot catch two swapped
    ''' arguments. Keep each call's argument order matching the order of the fields.
    ''' </summary>
    Sub New(ByVal __ref As String, ByVal __tableaux As String, ByVal __type As String, ByVal __Criteres As String, ByVal __Conf As String, ByVal __Nonconf As String, ByVal __Obs As String)
        ref = __ref
        tableaux = __tableaux
        type = __type
        Criteres = __Criteres
        Conf = __Conf
        Nonconf = __Nonconf
        Obs = __Obs
    End Sub

    Property ref() As String
        Get
            Return _ref
        End Get
        Set(ByVal value As String)
            _ref = value
        End Set
    End Property
    Property tableaux() As String
        Get
            Return _tableaux
        End Get
        Set(ByVal value As String)
            _tableaux = value
        End Set
    End Property
    Property type() As String
        Get
            Return _type
        End Get
        Set(ByVal value As String)
            _type = value
        End Set
    End Property
    Property Criteres() As String
        Get
            Return _Criteres
        End Get
        Set(ByVal value As String)
            _Criteres = value
        End Set
    End Property
    Property Conf() As String
        Get
            Return _Conf
        End Get
        Set(ByVal value As String)
            _Conf = value
        End Set
    End Property
    Property Nonconf() As String
        Get
            Return _Nonconf
        End Get
        Set(ByVal value As String)
            _Nonconf = value
        End Set
    End Property
    Property Obs() As String
        Get
            Return _Obs
        End Get
        Set(ByVal value As String)
            _Obs = value
        End Set
    End Property


End Class
End Namespace
