' Describes one inspection criterion through many free-text properties and offers a shared sort
' that orders a list by three private integer keys.
Namespace Virtualisation
Class C_Home_Inspection_criteres

    Dim Trie_Description As Integer
    Dim Trie_index As Integer
    Dim Trie_Sesction As Integer

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Builds a new sorted list and assigns it back through ByRef, so the caller's variable ends up
    ''' pointing at the new list while the old list object keeps its order; for example, keys
    ''' (1,2,0) sort before (1,3,0) because the index breaks the tie on the description key.
    ''' </summary>
    Shared Sub Trier_Criteres(ByRef _liste As List(Of C_Home_Inspection_criteres))
        _liste = _liste.OrderBy(Function(a) a.Trie_Description).ThenBy(Function(b) b.Trie_index).ThenBy(Function(c) c.Trie_Sesction).ToList
    End Sub
    Public Property ref() As String
    Public Property Section() As String
    Public Property SubSection() As String
    Public Property Criteres() As String
    Public Property SubItems() As String
    Public Property SubItemsDescription() As String
    Public Property SubItemsDescriptionCode() As String
    Public Property SubItemsCodeLiaisonModule() As String
    Public Property Code3chr() As String
    Public Property CommentsCode() As String
    Public Property CrietereNA() As String
    Public Property CrietereNImp() As String
    Public Property SectionNA() As String
    Public Property Crietere4PT() As String
    Public Property CrietereWind() As String

End Class
End Namespace
