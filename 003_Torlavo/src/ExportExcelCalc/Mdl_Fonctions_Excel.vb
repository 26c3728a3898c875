' Declares the entry points for loading Excel files into a DataTable or DataSet and saving a
' DataSet back out, plus cell-range formatting helpers built on GemBox.Spreadsheet. Every function
' returns Nothing and every Sub has an empty body, so nothing is read, written or formatted.
' Nothing in this module assigns the Regex fields.
Imports System.Text.RegularExpressions
Imports GemBox.Spreadsheet

Namespace ExportExcelCalc
Module Mdl_Fonctions_Excel

	''' <summary>
	''' In VB a type clause covers every name before it in its group, so all eight names are Regex,
	''' declared in two groups that each end in As Regex.
	''' </summary>
	Private _rx1, _rxInteger, _rxInteger2 As Regex, _rxCellule1, _rxCellule2, _rxColonne1, _rxColonne2, _rxToutesLesLignes As Regex

#Region "Charger fichier Excel"

	Public Function Charger_fichier_Excel(ByVal Repertoire As String, ByVal type_fichier As String, ByVal feuille_a_prendre_base1 As Integer, ByVal ligne_de_demarrage_base1 As Integer, ByVal is_1er_ligne_titre As Boolean) As DataTable
		Return Nothing
	End Function

	Private Sub Traiter_colonnes_DT_From_Excel(ByRef fichier_a_charger_dt As DataTable, ByVal ligne_de_demarrage_base1 As Integer, ByVal is_1er_ligne_titre As Boolean)
	End Sub

	Public Function Charger_fichier_Excel_tr_DS(ByVal fichier_a_charger As String, ByVal feuille_a_prendre_base1 As Integer, ByVal ligne_de_demarrage_base1 As Integer, ByVal is_1er_ligne_titre As Boolean) As DataSet
		Return Nothing
	End Function

	Private Function Charger_fichier_Excel_tr_Spreadsheet(ByVal fichier_a_charger As String, ByVal feuille_a_prendre_base1 As Integer, ByVal ligne_de_demarrage_base1 As Integer, ByVal is_1er_ligne_titre As Boolean) As DataSet
		Return Nothing
	End Function

	Public Function Charger_fichier_Excel_tr(ByVal fichier_a_charger As String, ByVal feuille_a_prendre_base1 As Integer, ByVal ligne_de_demarrage_base1 As Integer, ByVal is_1er_ligne_titre As Boolean) As DataTable
		Return Nothing
	End Function

	''' <summary>
	''' Takes the folder, file type and file name separately, while Sauver_fichier_Excel_tr takes
	''' one full path. It returns Nothing, not a path string.
	''' </summary>
	Public Function Sauver_fichier_Excel(ByVal Repertoire As String, ByVal contenu_fichier As DataSet, ByVal type_fichier As String, ByVal Inserer_ColumnHeaders As Boolean, ByVal _nom_fichier As String, ByVal _Operation_Apres_export As Type_Operation_Apres_export) As String
		Return Nothing
	End Function

	Public Sub Sauver_fichier_Excel_tr(ByVal _chemin_fichier As String, ByVal contenu_fichier As DataSet, ByVal Inserer_ColumnHeaders As Boolean, ByVal _Operation_Apres_export As Type_Operation_Apres_export)
	End Sub

#End Region

	Private Sub InitRegex()
	End Sub

	''' <summary>
	''' ByRef on a class-typed parameter would let the method replace the caller's reference. The
	''' empty body leaves it unchanged.
	''' </summary>
	Private Sub FormaterSelection_tr(ByRef _VariableCellRange As C_VariableCellRange, ByVal style As CellStyle)
	End Sub

	Private Function FormaterSelection(str As String, ByRef excelSheet As ExcelWorksheet) As C_VariableCellRange
		Return Nothing
	End Function

	''' <summary>
	''' ParamArray lets callers pass any number of ParamTableur objects. Calling it with none gives
	''' an empty array, not Nothing.
	''' </summary>
	Public Sub Export_ParamTable(ByVal ParamArray paramTable() As ParamTableur)
	End Sub
End Module
End Namespace
