' Holds two shared, writable strings, each starting as an empty string.
Namespace Fonction_Communes
Friend Class C_Type_Logiciel
    Public Shared Diagnostics As String = ""
    Public Shared Expertises As String = ""
End Class
End Namespace
