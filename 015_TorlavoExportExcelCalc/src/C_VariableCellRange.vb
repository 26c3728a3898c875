Imports GemBox.Spreadsheet

''' <summary>
''' Holder grouping a GemBox CellRange with its column and row lists; nothing here keeps the lists
''' in step with the range.
''' </summary>
Public Class C_VariableCellRange

    ''' <summary>
    ''' Zone de la cellrange
    ''' </summary>
    ''' <returns></returns>
    Public Property V_CellRange() As CellRange
        Get
            Return _V_CellRange
        End Get
        Set(ByVal value As CellRange)
            _V_CellRange = value
        End Set
    End Property
    ''' <summary>
    ''' Objet du gembox CellRange
    ''' </summary>
    Private _V_CellRange As CellRange = Nothing

    ''' <summary>
    ''' Collections de colonnes d'une cellulerange
    ''' </summary>
    ''' <returns></returns>
    Public Property V_ColumnCollection() As List(Of ExcelColumn)
        Get
            Return _V_ColumnCollection
        End Get
        Set(ByVal value As List(Of ExcelColumn))
            _V_ColumnCollection = value
        End Set
    End Property
    ''' <summary>
    ''' Liste de toutes les colonnes d'une cellulerange
    ''' </summary>
    Private _V_ColumnCollection As List(Of ExcelColumn) = New List(Of ExcelColumn)

    ''' <summary>
    ''' Collections de lignes d'une cellulerange
    ''' </summary>
    ''' <returns></returns>
    Public Property V_RowCollection() As List(Of ExcelRow)
        Get
            Return _V_RowCollection
        End Get
        Set(ByVal value As List(Of ExcelRow))
            _V_RowCollection = value
        End Set
    End Property
    ''' <summary>
    ''' Liste de toutes les lignes d'une cellulerange
    ''' </summary>
    Private _V_RowCollection As List(Of ExcelRow) = New List(Of ExcelRow)

End Class
