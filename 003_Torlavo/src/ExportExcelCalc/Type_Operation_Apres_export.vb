' Lists three choices after an export, numbered 0 to 2 explicitly.
Namespace ExportExcelCalc

#Region "Type_Operation_Apres_export"
    Enum Type_Operation_Apres_export
        Ne_rien_faire = 0
        Ouvrir_directement = 1
        Question_pour_ouvrir = 2
    End Enum
#End Region

End Namespace
