' Gathers the settings for an export to a spreadsheet: the source tables, the target path, boolean
' flags, and one string array per formatting option such as wrapping, alignment, borders, widths
' or merges. Most array fields start as empty arrays rather than Nothing, while DataTables,
' TableIncludeList and CellColor1 start as Nothing. ParamTableur_CellColor pairs one color with a
' list of cell references. The module's helpers build the DataTable array and the color list whose
' types match DataTables and CellColor1.
Imports System.Drawing
Public Class ParamTableur
    Public Visible As Boolean = True
    Public DataTables() As DataTable
    Public FilePath As String = ""
    Public TableNameIsSheetName As Boolean = False
    Public HideWorkbook As Boolean = False
    Public HideColumnNames As Boolean = False
    Public TableIncludeList As List(Of String) = Nothing
    Public IsImage() As String = New String() {}
    Public ColumnAsString() As String = New String() {}
    Public ColumnAsDate() As String = New String() {}
    Public ColumnAsGeneral() As String = New String() {}
    Public ColumnIgnoreList() As String = New String() {}
    Public ColumnWidthList() As String = New String() {}
    Public WrapList() As String = New String() {}
    Public NoWrapList() As String = New String() {}
    Public Autofit() As String = New String() {}
    Public HAlignLeftList() As String = New String() {}
    Public HAlignCenterList() As String = New String() {}
    Public HAlignRightList() As String = New String() {}
    Public VAlignTopList() As String = New String() {}
    Public VAlignMiddleList() As String = New String() {}
    Public VAlignBottomList() As String = New String() {}
    Public BordersAll() As String = New String() {}
    Public BordersContours() As String = New String() {}
    Public RowFixed As Integer = 0
    Public ColumnFixed As Integer = 0
    Public RowHeight() As String = New String() {}
    Public CellMergeList() As String = New String() {}
    ''' <summary>
    ''' Starts as Nothing, unlike the array fields below and above; NewParamTableur_CellColor
    ''' returns a list of exactly this type.
    ''' </summary>
    Public CellColor1 As List(Of ParamTableur_CellColor)
    Public CellVOrientation() As String = New String() {}
End Class
Public Class ParamTableur_CellColor
    Public Cells_Couleur As Color
    Public Cells_Cellules As New List(Of String)
    Public Sub New()
    End Sub
    ''' <summary>
    ''' The first reference is always added, even when empty, and the optional ones only when
    ''' non-empty, so the list holds one to five entries; for example, New(c, "A1", "", "B2") gives
    ''' the list "A1", "B2".
    ''' </summary>
    Public Sub New(ByVal _Cells_Couleur As Color, _str As String, Optional _str2 As String = "", Optional _str3 As String = "", Optional _str4 As String = "", Optional _str5 As String = "")
        On Error Resume Next
        Cells_Couleur = _Cells_Couleur
        Cells_Cellules.Add(_str)
        If _str2 <> "" Then Cells_Cellules.Add(_str2)
        If _str3 <> "" Then Cells_Cellules.Add(_str3)
        If _str4 <> "" Then Cells_Cellules.Add(_str4)
        If _str5 <> "" Then Cells_Cellules.Add(_str5)
    End Sub
End Class
Public Module ParamTableur_CellColorMDL
    ''' <summary>
    ''' Copies the tables in collection order, so an empty DataSet gives an empty array.
    ''' </summary>
    Public Function DataSet_To_DataTables(_DataSet As System.Data.DataSet) As DataTable()
        On Error Resume Next
        Dim _Table As New List(Of DataTable)
        For Each _DataTable As DataTable In _DataSet.Tables
            _Table.Add(_DataTable)
        Next
        Return _Table.ToArray
    End Function
    ''' <summary>
    ''' Always gives a one-element array; passing Nothing yields one element that is Nothing.
    ''' </summary>
    Public Function DataTable_To_DataTables(_Table As System.Data.DataTable) As DataTable()
        On Error Resume Next
        Dim _Table1 As New List(Of DataTable)
        _Table1.Add(_Table)
        Return _Table1.ToArray
    End Function
    ''' <summary>
    ''' The first entry is added unconditionally and the optional ones only when not Nothing,
    ''' keeping argument order, so the list has one to three entries.
    ''' </summary>
    Public Function NewParamTableur_CellColor(ParamTableur_CellColor As ParamTableur_CellColor, Optional ParamTableur_CellColor2 As ParamTableur_CellColor = Nothing, Optional ParamTableur_CellColor3 As ParamTableur_CellColor = Nothing) As List(Of ParamTableur_CellColor)
        On Error Resume Next
        Dim couleurs As New List(Of ParamTableur_CellColor)
        couleurs.Add(ParamTableur_CellColor)
        If ParamTableur_CellColor2 IsNot Nothing Then couleurs.Add(ParamTableur_CellColor2)
        If ParamTableur_CellColor3 IsNot Nothing Then couleurs.Add(ParamTableur_CellColor3)
        Return couleurs
    End Function
End Module
