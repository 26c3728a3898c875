' Reads the saved interface language, parses it into the language enumeration and applies it to
' the Outlook warning form; a missing, unreadable or unknown value falls back to English.
Imports Torlavo.Fonction_Communes

Namespace MsOutlook
Friend Module Mdl_Traduction

    Friend Sub Traduction_ClassMsOutlookWarning(ByRef _Frm As ClassMsOutlookWarning)
        Dim _Langue As C_Langues_Logiciel.C_Langue_Logiciel = C_Langues_Logiciel.C_Langue_Logiciel.Anglais
        Try
            _Langue = [Enum].Parse(GetType(C_Langues_Logiciel.C_Langue_Logiciel), Torlavo.Param.Param(C_Constantes_Parametres.Langue_Logiciel))
        Catch
            _Langue = C_Langues_Logiciel.C_Langue_Logiciel.Anglais
        End Try
        _Frm.Traduction(_Langue)
    End Sub
End Module
End Namespace
