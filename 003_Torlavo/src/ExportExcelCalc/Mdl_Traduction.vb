' Offers one Friend function, which returns Nothing instead of text.
Namespace ExportExcelCalc
Module Mdl_Traduction
	Friend Function Traduction_Question_Ouvrir_fichier_excel() As String
		Return Nothing
	End Function
End Module
End Namespace
