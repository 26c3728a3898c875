Imports quavelia

Public Class ListViewComparerTests

    <Fact>
    Public Sub Numbers_sort_as_numbers_and_descending_reverses()
        Dim a As New ListViewItem(New String() {"x", "9"})
        Dim b As New ListViewItem(New String() {"x", "10"})
        Assert.True(New ListViewComparer(1, SortOrder.Ascending).Compare(a, b) < 0)
        Assert.True(New ListViewComparer(1, SortOrder.Descending).Compare(a, b) > 0)
    End Sub

End Class
