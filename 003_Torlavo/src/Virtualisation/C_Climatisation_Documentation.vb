' Pairs an Index string with a Document string in C_Climatisation_Documentation and keeps one
' shared list of these pairs in Liste_Climatisation_Documentation. The two shared properties
' expose a single private field, so assigning through one replaces what the other returns. Nothing
' here enforces any order or uniqueness of Index values, and the list reads Nothing until it is
' assigned.
Namespace Virtualisation
Class C_Climatisation_Documentation
    'Classe contenant les informations d'un type de Documentation lié au logiciel
    'Déclarations
    Sub New()

    End Sub
    ''' <summary>
    ''' Both Index and Document are still Nothing after this constructor returns, so callers must
    ''' set them through their setters.
    ''' </summary>
    Sub New(ByVal __Index As String, ByVal __Document As String)

    End Sub

    Public Property Index As String
        Get
            Return _Index
        End Get
        Set(value As String)
            _Index = value
        End Set
    End Property
    Private _Index As String
    Public Property Document As String
        Get
            Return _Document
        End Get
        Set(value As String)
            _Document = value
        End Set
    End Property
    Private _Document As String

End Class
Class Liste_Climatisation_Documentation
    'Classe contenant une liste d'objet C_Climatisation_Documentation
    'Déclarations
    Public Shared Sub Creer_Liste_Climatisation_Documentation()

    End Sub

    Public Shared Property Climatisation_Documentation() As List(Of C_Climatisation_Documentation)
        Get
            Return _Climatisation_Documentation
        End Get
        Set(value As List(Of C_Climatisation_Documentation))
            _Climatisation_Documentation = value
        End Set
    End Property


    Public Shared Property Climatisation_Documentation_SansCreation() As List(Of C_Climatisation_Documentation)
        Get
            Return _Climatisation_Documentation
        End Get
        Set(value As List(Of C_Climatisation_Documentation))
            _Climatisation_Documentation = value
        End Set
    End Property

    ''' <summary>
    ''' Single static slot behind both list properties, giving one list per application domain that
    ''' every caller shares.
    ''' </summary>
    Private Shared _Climatisation_Documentation As List(Of C_Climatisation_Documentation)

End Class
End Namespace
