' Holds four shared, writable strings, one per control kind, each starting as an empty string.
Namespace Fonction_Communes
Friend Class C_Type_Composants


    Public Shared Text As String = ""
    Public Shared Checkbox As String = ""
    Public Shared Combobox_txt As String = ""
    Public Shared Combobox_index As String = ""
End Class
End Namespace
