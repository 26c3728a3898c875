' One aid entry with a reference, a summary and an amount, all held as text, listed by
' Liste_DPE_Reco_Aides and copyable through ICloneable.
Namespace Virtualisation
Friend Class C_DPE_Reco_Aides
    Implements ICloneable

    Public Sub New()

    End Sub

    Public Sub New(ByVal __ref As String, ByVal __resume As String, ByVal __montant As String)
        _ref = __ref
        _resume = __resume
        _montant = __montant

    End Sub

    Private _ref As String
    Public Property ref() As String
        Get
            Return _ref
        End Get
        Set(value As String)
            _ref = value
        End Set
    End Property

    ''' <summary>
    ''' The amount is held as a String, so any arithmetic needs the caller to parse it first.
    ''' </summary>
    Private _montant As String
    Public Property Montant() As String
        Get
            Return _montant
        End Get
        Set(value As String)
            _montant = value
        End Set
    End Property

    Private _resume As String
    Public Property resumer() As String
        Get
            Return _resume
        End Get
        Set(value As String)
            _resume = value
        End Set
    End Property

    ''' <summary>
    ''' Makes a shallow copy; since all fields are Strings, the copy can be edited without touching
    ''' the original.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Return MemberwiseClone()
    End Function
End Class
End Namespace
