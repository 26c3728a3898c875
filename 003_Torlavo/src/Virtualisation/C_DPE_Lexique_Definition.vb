' One lexicon entry made of a type, a title and a definition, stored in the shared list of
' Liste_DPE_Lexique_Definition and copyable through ICloneable.
Namespace Virtualisation
Friend Class C_DPE_Lexique_Definition
    Implements ICloneable

    Public Sub New()

    End Sub

    Public Sub New(ByVal __type As String, ByVal __titre As String, ByVal __definition As String)
        _type = __type
        _titre = __titre
        _definition = __definition

    End Sub

    Private _type As String
    Public Property [type]() As String
        Get
            Return _type
        End Get
        Set(value As String)
            _type = value
        End Set
    End Property

    Private _titre As String
    Public Property titre() As String
        Get
            Return _titre
        End Get
        Set(value As String)
            _titre = value
        End Set
    End Property

    Private _definition As String
    Public Property definition() As String
        Get
            Return _definition
        End Get
        Set(value As String)
            _definition = value
        End Set
    End Property


    ''' <summary>
    ''' MemberwiseClone makes a shallow copy, and because every field is an immutable String,
    ''' setting a property on the copy leaves the original unchanged.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Return MemberwiseClone()
    End Function
End Class
End Namespace
