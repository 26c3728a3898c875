' Groups three strings that pair a part reference and a part name with a component label, and
' Liste_DPE_Composants_Titres keeps a shared list of them.
Namespace Virtualisation
Friend Class C_DPE_Composants_Titres
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Copies the three arguments in order into the backing fields; the parameterless constructor
    ''' instead leaves all three as Nothing so they can be set one property at a time.
    ''' </summary>
    Public Sub New(
                   ByVal __ref_parties As String,
                   ByVal __NomParties As String,
                   ByVal __Composant As String)
        _ref_parties = __ref_parties
        _NomParties = __NomParties
        _Composant = __Composant
    End Sub

    Private _ref_parties As String
    Public Property ref_parties() As String
        Get
            Return _ref_parties
        End Get
        Set(value As String)
            _ref_parties = value
        End Set
    End Property

    Private _NomParties As String
    Public Property NomParties() As String
        Get
            Return _NomParties
        End Get
        Set(value As String)
            _NomParties = value
        End Set
    End Property


    Private _Composant As String
    Public Property Composant() As String
        Get
            Return _Composant
        End Get
        Set(value As String)
            _Composant = value
        End Set
    End Property


End Class
End Namespace
