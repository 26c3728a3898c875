Imports Torlavo

Namespace Global.TalleFen
''' <summary>
''' A file in edition: its address on the WebDAV server, its local copy, and the date and size
''' of that copy when it was last fetched or sent back.
''' </summary>
Friend Class C_Fichier_WebDav
    Public Property Fichier_WebDAV As String
    Public Property Titre_Fichier As String
    Public Property Chemin_local As String
    Public Property Date_modification As Date
    Public Property Taille As Long
End Class
End Namespace
