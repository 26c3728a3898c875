' Returns user-facing messages in the program's current language, read from
' C_Langues_Logiciel.Langue_Programme on every call, so a language switch takes effect at once.
Imports Torlavo.Fonction_Communes

Module Mdl_Traduction

    Friend Function Traduction_Fichier_pas_au_format_PDF() As String

        If C_Langues_Logiciel.Langue_Programme = C_Langues_Logiciel.C_Langue_Logiciel.Anglais Then
            Return "The folder is not in PDF format"
        ElseIf C_Langues_Logiciel.Langue_Programme = C_Langues_Logiciel.C_Langue_Logiciel.Espagnol Then
            Return "La carpeta no está en formato PDF"
        Else
            Return "Le fichier n'est pas au format PDF"
        End If


    End Function

    Friend Function Traduction_Erreur_Licence_SubSystems() As String

        If C_Langues_Logiciel.Langue_Programme = C_Langues_Logiciel.C_Langue_Logiciel.Anglais Then
            Return "Erreur de conversion en PDF, merci de contacter le service assistance TORLAVO (Code 40L)."
        Else
            Return "Erreur de conversion en PDF, merci de contacter le service assistance TORLAVO (Code 40L)."
        End If


    End Function

End Module
