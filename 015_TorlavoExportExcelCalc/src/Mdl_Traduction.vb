''' <summary>
''' Returns the prompt asking whether to open the generated file, chosen by the program's language
''' setting.
''' </summary>
Public Module Mdl_Traduction
    Friend Function Traduction_Question_Ouvrir_fichier_excel() As String
        Dim str As String
        If Fonction_Communes.C_Langues_Logiciel.Langue_Programme = Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel.Anglais Then
            str = "Would you like to open the generated file ?"
        ElseIf Fonction_Communes.C_Langues_Logiciel.Langue_Programme = Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel.Espagnol Then
            str = "¿Desea abrir el archivo que será generado?"
        Else
            ' Any language other than English or Spanish falls through to this French text.
            str = "Souhaitez-vous ouvrir le fichier généré ?"
        End If
        Return str
    End Function
End Module
