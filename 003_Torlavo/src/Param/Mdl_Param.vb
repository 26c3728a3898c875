Imports Torlavo.Fonction_Communes

Namespace Param
''' <summary>
''' The reading of one setting by its name, which MsOutlook's Mdl_Traduction asks as
''' Param.Param(C_Constantes_Parametres.X). The settings are the
''' fields of Ref_Config (saved and loaded by Mdl_Parametres).
''' </summary>
Friend Module Mdl_Param
    ''' <summary>The value of the setting _Nom, "" when the software has no such setting.</summary>
    Friend Function Param(ByVal _Nom As String) As String
        Dim _champ As Reflection.FieldInfo = GetType(C_Configuration_Var).GetField(_Nom)
        If _champ Is Nothing Then Return ""
        Return Convert.ToString(_champ.GetValue(Ref_Config), Globalization.CultureInfo.InvariantCulture)
    End Function
End Module

End Namespace

Namespace Fonction_Communes
''' <summary>The names of the settings read through Param.</summary>
Friend Class C_Constantes_Parametres
    Friend Const Langue_Logiciel As String = "Langue_Logiciel"
End Class
End Namespace
