' Holds three strings for one component entry (Index, Type_Composant and Description_Composant) as
' a mutable record stored in the shared list of Liste_Description_criteres.
Namespace Virtualisation

Class C_Description_criteres
    ''' <summary>
    ''' Index is a String, so any sort or comparison on it works on text, not numbers: "10" sorts
    ''' before "2".
    ''' </summary>
    Private _Index As String
    Private _Type_Composant As String
    Private _Description_Composant As String

    Sub New()

    End Sub

    Sub New(__Index As String,
            __Type_Composant As String,
            __Description_Composant As String)
        _Index = __Index
        _Type_Composant = __Type_Composant
        _Description_Composant = __Description_Composant

    End Sub
    Public Property Index As String
        Get
            Return _Index
        End Get
        Set(value As String)
            _Index = value
        End Set
    End Property
    Public Property Type_Composant As String
        Get
            Return _Type_Composant
        End Get
        Set(value As String)
            _Type_Composant = value
        End Set
    End Property
    Public Property Description_Composant As String
        Get
            Return _Description_Composant
        End Get
        Set(value As String)
            _Description_Composant = value
        End Set
    End Property
End Class
End Namespace
