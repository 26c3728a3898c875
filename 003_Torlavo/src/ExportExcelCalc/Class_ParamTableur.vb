' Holds the settings for one spreadsheet export: the DataTables to write, the target path, and
' string arrays that name columns or cells for formats, alignment, borders, wrapping, sizes and
' merges. ParamTableur_CellColor pairs one colour with up to five cell references. The module's
' helper functions return Nothing whatever they are passed.
Imports System.Drawing

Namespace ExportExcelCalc
Class ParamTableur
	Public Visible As Boolean
	Public DataTables() As System.Data.DataTable
	Public FilePath As String
	Public TableNameIsSheetName As Boolean
	Public HideWorkbook As Boolean
	Public HideColumnNames As Boolean
	Public TableIncludeList As List(Of String)
	Public IsImage() As String
	Public ColumnAsString() As String
	Public ColumnAsDate() As String
	Public ColumnAsGeneral() As String
	Public ColumnIgnoreList() As String
	Public ColumnWidthList() As String
	Public WrapList() As String
	Public NoWrapList() As String
	Public Autofit() As String
	Public HAlignLeftList() As String
	Public HAlignCenterList() As String
	Public HAlignRightList() As String
	Public VAlignTopList() As String
	Public VAlignMiddleList() As String
	Public VAlignBottomList() As String
	Public BordersAll() As String
	Public BordersContours() As String
	Public RowFixed As Integer
	Public ColumnFixed As Integer
	Public RowHeight() As String
	Public CellMergeList() As String
	Public CellColor1 As List(Of ParamTableur_CellColor)
	Public CellVOrientation() As String
End Class

Class ParamTableur_CellColor
	Public Cells_Couleur As Color
	Public Cells_Cellules As List(Of String)

	''' <summary>
	''' Leaves Cells_Couleur at its default and Cells_Cellules at Nothing, so a caller must create
	''' the list before adding references.
	''' </summary>
	Public Sub New()
	End Sub
	''' <summary>
	''' _str is always added, even when empty. Each later argument is added only if it and every
	''' earlier optional argument are non-empty. For example, New(c, "A1", "", "C3") gives a list
	''' with just "A1", because the empty _str2 stops the chain before _str3.
	''' </summary>
	Public Sub New(ByVal _Cells_Couleur As Color, ByVal _str As String, Optional ByVal _str2 As String = "", Optional ByVal _str3 As String = "", Optional ByVal _str4 As String = "", Optional ByVal _str5 As String = "")
		Cells_Couleur = _Cells_Couleur
		Cells_Cellules = New List(Of String)
		Cells_Cellules.Add(_str)
		If _str2 <> "" Then
			Cells_Cellules.Add(_str2)
			If _str3 <> "" Then
				Cells_Cellules.Add(_str3)
				If _str4 <> "" Then
					Cells_Cellules.Add(_str4)
					If _str5 <> "" Then
						Cells_Cellules.Add(_str5)
					End If
				End If
			End If
		End If
	End Sub
End Class

Module ParamTableur_CellColorMDL
	Public Function DataSet_To_DataTables(ByVal _DataSet As DataSet) As DataTable()
		Return Nothing
	End Function

	Public Function DataTable_To_DataTables(ByVal _Table As DataTable) As DataTable()
		Return Nothing
	End Function

	''' <summary>
	''' The two optional colours default to Nothing. Like the other helpers, this function returns
	''' Nothing rather than a list.
	''' </summary>
	Public Function NewParamTableur_CellColor(ByVal ParamTableur_CellColor As ParamTableur_CellColor, Optional ByVal ParamTableur_CellColor2 As ParamTableur_CellColor = Nothing, Optional ByVal ParamTableur_CellColor3 As ParamTableur_CellColor = Nothing) As List(Of ParamTableur_CellColor)
		Return Nothing
	End Function
End Module
End Namespace
