' Holds a file's relative path together with its MD5 key text.
Namespace Virtualisation
Class C_Fichier_Info
    Public Property Cheminrelatif_fichier As String
    Public Property clef_md5 As String
End Class
End Namespace
