''' <summary>
''' Choices for what follows an export: nothing, open directly, or ask first.
''' </summary>
Public Enum Type_Operation_Apres_export
    Ne_rien_faire
    Ouvrir_directement
    Question_pour_ouvrir
End Enum
