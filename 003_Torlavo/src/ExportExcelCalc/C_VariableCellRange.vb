' Groups a GemBox cell range with lists of its columns and rows. Each getter returns Nothing and
' each setter ignores its value, so the private fields never receive data.
Imports GemBox.Spreadsheet

Namespace ExportExcelCalc
Class C_VariableCellRange
	Private _V_CellRange As CellRange
	Private _V_ColumnCollection As List(Of ExcelColumn)
	Private _V_RowCollection As List(Of ExcelRow)

	Public Property V_CellRange() As CellRange
		Get
			Return Nothing
		End Get
		Set(ByVal Value As CellRange)
		End Set
	End Property

	Public Property V_ColumnCollection() As List(Of ExcelColumn)
		Get
			Return Nothing
		End Get
		Set(ByVal Value As List(Of ExcelColumn))
		End Set
	End Property

	Public Property V_RowCollection() As List(Of ExcelRow)
		Get
			Return Nothing
		End Get
		Set(ByVal Value As List(Of ExcelRow))
		End Set
	End Property

End Class
End Namespace
