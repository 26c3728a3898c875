' One costing entry that combines a type, a reference, a summary, a cost and extra info, all held
' as text, kept in the shared list of Liste_DPE_Reco_Chiffrage and copyable through ICloneable.
Namespace Virtualisation
Friend Class C_DPE_Reco_Chiffrage
    Implements ICloneable

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Assigns each argument to its field; VB names are case-insensitive, so __Cout and _Cout are
    ''' the same identifiers as __cout and _cout declared below.
    ''' </summary>
    Public Sub New(ByVal __type As String, ByVal __ref As String, ByVal __resume As String, ByVal __cout As String, ByVal __info As String)
        _type = __type
        _ref = __ref
        _resume = __resume
        _Cout = __Cout
        _info = __info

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

    Private _ref As String
    Public Property ref() As String
        Get
            Return _ref
        End Get
        Set(value As String)
            _ref = value
        End Set
    End Property

    Private _resume As String
    ''' <summary>
    ''' Exposed as resumer while the field and the constructor argument are named resume, the same
    ''' naming as in C_DPE_Reco_Aides.
    ''' </summary>
    Public Property resumer() As String
        Get
            Return _resume
        End Get
        Set(value As String)
            _resume = value
        End Set
    End Property

    Private _cout As String
    Public Property Cout() As String
        Get
            Return _cout
        End Get
        Set(value As String)
            _cout = value
        End Set
    End Property

    Private _info As String
    Public Property info() As String
        Get
            Return _info
        End Get
        Set(value As String)
            _info = value
        End Set
    End Property

    Public Function Clone() As Object Implements ICloneable.Clone
        Return MemberwiseClone()
    End Function
End Class
End Namespace
