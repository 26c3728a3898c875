' Holds one row of up to thirty text values as auto-implemented String properties, Column1 through
' Column30, with no logic of its own; each starts as Nothing until set.
Namespace Param
''' <summary>
''' Declared without an access modifier, so the class is Friend and visible only inside its
''' assembly; the implicit parameterless constructor leaves every property Nothing.
''' </summary>
Class C_Classe_DTGV_MenuDeroulant
	Public Property Column1 As String
	Public Property Column2 As String
	Public Property Column3 As String
	Public Property Column4 As String
	Public Property Column5 As String
	Public Property Column6 As String
	Public Property Column7 As String
	Public Property Column8 As String
	Public Property Column9 As String
	Public Property Column10 As String
	Public Property Column11 As String
	Public Property Column12 As String
	Public Property Column13 As String
	Public Property Column14 As String
	Public Property Column15 As String
	Public Property Column16 As String
	Public Property Column17 As String
	Public Property Column18 As String
	Public Property Column19 As String
	Public Property Column20 As String
	Public Property Column21 As String
	Public Property Column22 As String
	Public Property Column23 As String
	Public Property Column24 As String
	Public Property Column25 As String
	Public Property Column26 As String
	Public Property Column27 As String
	Public Property Column28 As String
	Public Property Column29 As String
	Public Property Column30 As String
End Class
End Namespace
