' Holds one record of seven text values, each a read-write property over its own private field.
' Unlike the other criteria classes, it has only the empty constructor, so every value starts as
' Nothing and callers must set each property they need after creating the object.
Namespace Virtualisation
Friend Class C_SRU_criteres
    Private _ref As String
    Private _tableaux As String
    Private _Criteres As String
    Private _Nature As String
    Private _Commentaires As String
    Private _Travaux As String
    Private _Chiffrage As String

    ''' <summary>
    ''' Leaves all seven strings as Nothing. Code that reads Chiffrage or any other property before
    ''' it is assigned gets Nothing and should test for it before calling string methods.
    ''' </summary>
    Sub New()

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
    Property Criteres() As String
        Get
            Return _Criteres
        End Get
        Set(ByVal value As String)
            _Criteres = value
        End Set
    End Property
    Property Nature() As String
        Get
            Return _Nature
        End Get
        Set(ByVal value As String)
            _Nature = value
        End Set
    End Property
    Property Commentaires() As String
        Get
            Return _Commentaires
        End Get
        Set(ByVal value As String)
            _Commentaires = value
        End Set
    End Property
    Property Travaux() As String
        Get
            Return _Travaux
        End Get
        Set(ByVal value As String)
            _Travaux = value
        End Set
    End Property
    Property Chiffrage() As String
        Get
            Return _Chiffrage
        End Get
        Set(ByVal value As String)
            _Chiffrage = value
        End Set
    End Property


End Class
End Namespace
