' Carries version and identification settings as simple properties; only CodeLogiciel and
' ModeServeurWeb start with values, while the others stay Nothing or 0 until assigned.
Namespace Fonction_Communes
Friend Class C_Variables_version


#Region "Propriétés"
    ' Version du logiciel -> ex : 8.071
    Public Property Version As Double
    Public Property CodeLogiciel As String = "WCCG"
    Public Property Logiciel As String
    Public Property Date_Publication As String
    Public Property NomEXE As String
    Public Property ModeServeurWeb As Boolean = True

#End Region

End Class
End Namespace
