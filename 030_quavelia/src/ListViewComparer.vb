''' <summary>
''' Orders ListView rows by the text of a single sub-item column and serves as the ListView's item
''' sorter. The column index and the direction are fixed when the comparer is built, so each sort
''' request needs a new instance.
''' </summary>
Public Class ListViewComparer
    Implements IComparer
    ''' <summary>
    ''' Zero-based sub-item index; 0 selects the item's own text.
    ''' </summary>
    Private m_ColumnNumber As Integer
    Private m_SortOrder As SortOrder

    Public Sub New(ByVal column_number As Integer, ByVal sort_order As SortOrder)
        m_ColumnNumber = column_number
        m_SortOrder = sort_order
    End Sub

    ''' <summary>
    ''' Values are compared as numbers when both texts pass IsNumeric, else as dates when both pass
    ''' IsDate, else as plain strings; for example, "9" and "10" sort as 9 before 10 rather than in
    ''' string order, where "10" comes before "9".
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim item_x As ListViewItem = x
        Dim item_y As ListViewItem = y

        ' Get the sub - item values.
        Dim string_x As String
        ' A row with fewer sub-items than the column index is treated as an empty string instead
        ' of throwing, so short rows stay sortable.
        If item_x.SubItems.Count <= m_ColumnNumber Then
            string_x = ""
        Else
            string_x = item_x.SubItems(m_ColumnNumber).Text
        End If

        Dim string_y As String
        If item_y.SubItems.Count <= m_ColumnNumber Then
            string_y = ""
        Else
            string_y = item_y.SubItems(m_ColumnNumber).Text
        End If

        ' Compare them.
        If m_SortOrder = SortOrder.Ascending Then
            If IsNumeric(string_x) And IsNumeric(string_y) Then
                ' For the Val to catch the number, it can be preceded only by white spaces, nothing else
                Return Val(string_x).CompareTo(Val(string_y))
            Else
                If IsDate(string_x) And IsDate(string_y) Then
                    Return DateTime.Parse(string_x).CompareTo(DateTime.Parse(string_y))
                Else
                    Return String.Compare(string_x, string_y)
                End If

            End If
        Else
            ' Descending applies the same rules as ascending with the arguments swapped, which
            ' negates the sign of every result.
            If IsNumeric(string_x) And IsNumeric(string_y) Then
                Return Val(string_y).CompareTo(Val(string_x))
            Else
                If IsDate(string_x) And IsDate(string_y) Then
                    Return DateTime.Parse(string_y).CompareTo(DateTime.Parse(string_x))
                Else
                    Return String.Compare(string_y, string_x)
                End If
            End If

        End If
    End Function
End Class
