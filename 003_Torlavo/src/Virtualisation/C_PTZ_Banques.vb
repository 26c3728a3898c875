' Holds one pair of text values, a ref and its Criteres. The two-argument constructor fills both
' through the property setters, while the empty constructor leaves both as Nothing.
Namespace Virtualisation
Friend Class C_PTZ_Banques
    Private _ref As String
    Private _Criteres As String

    Sub New()

    End Sub
    Sub New(ByVal __ref As String, ByVal __Criteres As String)
        ref = __ref
        Criteres = __Criteres
    End Sub

    Property ref() As String
        Get
            Return _ref
        End Get
        Set(ByVal value As String)
            _ref = value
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


End Class
End Namespace
