' Holds one record made of a numeric ref and six text values, each exposed as a read-write
' property over its own private field. An object is either built empty and then filled property by
' property, or built in one call through the seven-argument constructor, which routes every value
' through the setters.
Namespace Virtualisation
Friend Class C_PTZ_criteres
    ''' <summary>
    ''' This ref is a Long rather than a String, unlike the ref in the ROBIEN criteria class. An
    ''' object made with the empty constructor keeps 0 here.
    ''' </summary>
    Private _ref As Long
    Private _tableaux As String
    Private _type As String
    Private _Criteres As String
    Private _Conf As String
    Private _Nonconf As String
    Private _Obs As String

    Sub New()

    End Sub
    ''' <summary>
    ''' Arguments bind by position, so callers must pass them in the declared order. Swapping two
    ''' text arguments still compiles and quietly stores the values in the wrong properties.
    ''' </summary>
    Sub New(ByVal __ref As Long, ByVal __tableaux As String, ByVal __type As String, ByVal __Criteres As String, ByVal __Conf As String, ByVal __Nonconf As String, ByVal __Obs As String)
        ref = __ref
        tableaux = __tableaux
        type = __type
        Criteres = __Criteres
        Conf = __Conf
        Nonconf = __Nonconf
        Obs = __Obs
    End Sub

    Property ref() As Long
        Get
            Return _ref
        End Get
        Set(ByVal value As Long)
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
