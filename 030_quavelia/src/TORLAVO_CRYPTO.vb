Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Hashes and symmetric encryption used by quavelia: md5/sha1 of files (compared with the server's md5.php,
''' sent with an upload) and of strings (keys), and Rijndael for the command line sent through the pipe and
''' the upload key. Hashes are lower-case hex; the Rijndael text is Base64, its key and IV derived from the
''' pass phrase.
''' </summary>
Public NotInheritable Class TORLAVO_CRYPTO

    ' A file that does not exist hashes to "", so a missing local copy differs from the server's.
    Public Shared Function encrypt_f_md5(ByVal fichier As String) As String
        Return hash_fichier(MD5.Create(), fichier)
    End Function

    Public Shared Function encrypt_f_sha1(ByVal fichier As String) As String
        Return hash_fichier(SHA1.Create(), fichier)
    End Function

    Public Shared Function encrypt_md5(ByVal texte As String) As String
        Return hexa(MD5.Create().ComputeHash(Encoding.UTF8.GetBytes(texte)))
    End Function

    Public Shared Function encrypt_sha1(ByVal texte As String) As String
        Return hexa(SHA1.Create().ComputeHash(Encoding.UTF8.GetBytes(texte)))
    End Function

    Public Shared Function encrypt_rijndael(ByVal texte As String, ByVal clef As String) As String
        Dim donnees As Byte() = Encoding.UTF8.GetBytes(texte)
        Return Convert.ToBase64String(rijndael(clef).CreateEncryptor().TransformFinalBlock(donnees, 0, donnees.Length))
    End Function

    Public Shared Function decrypt_rijndael(ByVal texte As String, ByVal clef As String) As String
        Dim donnees As Byte() = Convert.FromBase64String(texte)
        Return Encoding.UTF8.GetString(rijndael(clef).CreateDecryptor().TransformFinalBlock(donnees, 0, donnees.Length))
    End Function

    Private Shared Function rijndael(ByVal clef As String) As RijndaelManaged
        Dim r As New RijndaelManaged()
        r.Key = SHA256.Create().ComputeHash(Encoding.UTF8.GetBytes(clef))
        r.IV = MD5.Create().ComputeHash(Encoding.UTF8.GetBytes(clef))
        Return r
    End Function

    Private Shared Function hash_fichier(ByVal algo As HashAlgorithm, ByVal fichier As String) As String
        If Not File.Exists(fichier) Then Return ""
        Using flux As New FileStream(fichier, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            Return hexa(algo.ComputeHash(flux))
        End Using
    End Function

    Private Shared Function hexa(ByVal octets As Byte()) As String
        Return BitConverter.ToString(octets).Replace("-", "").ToLower()
    End Function

End Class
