' Describes one joinery-type button by its type, its control name and its caption text, and is
' kept in the shared list of Liste_DPE_Dimentions_Menuiseries.
Namespace Virtualisation
Friend Class C_DPE_Dimentions_Menuiseries
    Public Sub New()

    End Sub

    ''' <summary>
    ''' The arguments come in the order type, name, text, which differs from the field order below,
    ''' so positional callers must follow this signature; the empty constructor leaves every field
    ''' Nothing.
    ''' </summary>
    Public Sub New(
                   ByVal __TypeMenuiserie As String,
                   ByVal __NomBouton As String,
                   ByVal __TexteBouton As String)
        _TypeMenuiserie = __TypeMenuiserie
        _NomBouton = __NomBouton
        _TexteBouton = __TexteBouton
    End Sub

    Private _NomBouton As String
    Public Property NomBouton() As String
        Get
            Return _NomBouton
        End Get
        Set(value As String)
            _NomBouton = value
        End Set
    End Property

    Private _TexteBouton As String
    Public Property TexteBouton() As String
        Get
            Return _TexteBouton
        End Get
        Set(value As String)
            _TexteBouton = value
        End Set
    End Property

    Private _TypeMenuiserie As String
    Public Property TypeMenuiserie() As String
        Get
            Return _TypeMenuiserie
        End Get
        Set(value As String)
            _TypeMenuiserie = value
        End Set
    End Property


End Class
End Namespace
