' Declares one module function that takes a DataTable and returns Nothing for any input, so
' callers must handle a null result.
Imports Torlavo.Fonction_Communes.R_Systeme_defaut
Imports System.Data
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Xml.XPath
Imports MySql.Data.MySqlClient
Imports Newtonsoft.Json

Namespace Fonction_LDiag
Module Mdl_Correction_base_centrale

    Public Function Filtrer_Champs_Base_Centrale(Data_Table As DataTable) As DataTable


        Return Nothing

    End Function

End Module
End Namespace
