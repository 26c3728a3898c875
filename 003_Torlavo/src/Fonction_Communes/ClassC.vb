Imports System.IO ' Utiliser IO.
Imports System.Linq ' Utiliser Linq.
Imports System.Security ' Utiliser Security.
Imports System.Text ' Utiliser Text.
Imports System.Security.Cryptography ' Pour crypter.
' Classe pour crypter les mots de passes
Namespace Fonction_Communes
Class ClassC
    Implements IDisposable

#Region "Déclaraions"
    Private _disposed As Boolean ' Pour savoir si on a détruit la classe.
    Public Tag As Object ' Pour mettre un tag (voir la doc).
    Private _str As String ' Chaine de caractères à (dé-)crypter.
    Private _pPh As Byte()    ' Phrase de passe
    Private _iv As Byte() ' Vecteur d'init.
    Private _sKey As Byte()  ' Clef partagées
    Private _cStr As Byte()  ' Chaine de caractères (tableau) cryptés
    Private _pStr As Byte()  ' Chaine de caractères (tableau) originelle.

#End Region

#Region "Fonctions et sub"

    ''' <summary>
    ''' Pour vider les tableaux de données.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
#Disable Warning IDE1006 ' Styles de dénomination
        Dispose(True)
#Enable Warning IDE1006 ' Styles de dénomination
    End Sub
#Disable Warning IDE1006 ' Styles de dénomination
    Protected Overridable Sub Dispose(disposing As Boolean)
#Enable Warning IDE1006 ' Styles de dénomination
        If Not _disposed Then
            If disposing Then
                ' On s'occupe d'abord des objets managés
                _pPh?.Initialize()
                _iv?.Initialize()
                _sKey?.Initialize()
                _cStr?.Initialize()
                _pStr?.Initialize()
            End If
            ' Puis on s'occupe des objets non managés.
        End If
        _disposed = True
    End Sub
    ''' <summary>
    ''' Pour (dé-)crypter un string.
    ''' </summary>
    ''' <returns>String crypté en base 64</returns>
    Public Function Er(t As String, p As String) As String
        _str = t : _pPh = Encoding.UTF8.GetBytes(p) ' On fixe : texte et phrase de passe.
        _pStr = Encoding.UTF8.GetBytes(_str)
        Return Es(_str)
    End Function
    Public Function Dr(s As String, k As String) As String
        _str = s : _sKey = Convert.FromBase64String(k) ' On fixe : texte à décrypter et clef sous forme
        Return Es(_str)
    End Function
    ''' <summary>
    ''' Pour (dé-)crypter la chaine de caractères donnée.
    ''' </summary>
    ''' <param name="s"></param>
    ''' <returns></returns>
    Private Function Es(s As String) As String
        Using c As Aes = Aes.Create()
            If _sKey Is Nothing Then ' Dans ce cas il s'agit du cryptage, donc on créer la clef (partagée)
                ' et le vecteur d'init.
                ' On fixe le secret partagée et le vecteur d'init.
                ' On créer l'objet de chiffrement ou la clef est connue alors que 
                ' le vecteur d'init. est à "0"
                Dim e As ICryptoTransform = c.CreateEncryptor(_pPh, New Byte(c.IV.Length - 1) {})
                ' On chiffre le vecteur d'init.	
                Dim encIV = e.TransformFinalBlock(c.IV, 0, c.IV.Length)

                ' On créer l'objet de chiffrement	
                e = c.CreateEncryptor()
                ' On chiffre la chaine de caractères. On utilise les tableaux de longueur fixe utilise avec le vectuer d'init.
                Dim [cStr] = e.TransformFinalBlock(_pStr, 0, _pStr.Length)

                ' Maintenant on a notre chaine cryptée (en base 64).
                ' Par convention, la chaine cryptée et le VI chiffre sont concatennés et séparés par :
                Return Convert.ToBase64String([cStr]) + ":" + Convert.ToBase64String(encIV)

            Else
                ' Dans ce cas, c'est la chaine encryptée, la clef sous forme base 64 et le VI chiffré sous forme base 64
                ' séparés par des :
                ' Pour séparer notre chaine de caractères encryptée, on doit avoir le format suivant : Chaine encryptée:VI chiffré (encrypté).
                ' On récupère donc la chaine encryptée et on la convertie en tableau.
                Dim [cstr]() As String = Split(_str, ":")
                _cStr = Convert.FromBase64String([cstr](0))
                ' On créer l'objet de déchiffrement. La clef secrete est connue alors que le vecteur d'init. chiffré est stocké avec 
                ' notre chaine de caractère encryptée.
                Dim d As ICryptoTransform = c.CreateDecryptor(_sKey, Convert.FromBase64String([cstr](1)))

                ' On utilise le VI chiffré pour fixer le VI utilisé pour encrypter notre chaine de caractères, replaçant ainsi ce dernier.
                ' On créer un nouvel objet de déchiffrement cette fois ci sans réellement se servir de la clef.
                d = c.CreateDecryptor()
                ' Et on déchiffre notre chaine de caractères
                Dim t = d.TransformFinalBlock(_cStr, 0, _cStr.Length)

                ' On convertit en chaine de caractère notre tableau d'octets que l'on retourne.
                Return Encoding.UTF8.GetString(t)

            End If

        End Using

    End Function

#End Region
End Class
End Namespace
