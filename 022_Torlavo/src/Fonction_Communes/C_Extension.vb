' Groups Shared helpers about file kinds: two Boolean tests on a path or file name, and
' parameterless String functions, one for each kind of file.
Imports Microsoft.Win32


Imports Torlavo.Fonction_Communes.C_Mode_Client
Imports Torlavo.Fonction_Communes.C_Langues_Logiciel

Namespace Torlavo.Fonction_Communes
Public Class C_Extension

    ''' <summary>
    ''' Returns True for any argument, including Nothing or an empty string, because the parameter
    ''' is never read.
    ''' </summary>
    Public Shared Function Tester_si_fichier_photo(ByVal _chemin_ou_nom_fichier As String) As Boolean


        Return True
    End Function

    ''' <summary>
    ''' Like the photo test, it ignores the argument and always returns True.
    ''' </summary>
    Public Shared Function Tester_si_fichier_iamges_et_pdf(ByVal _chemin_ou_nom_fichier As String) As Boolean


        Return True
    End Function

    Public Shared Function Type_Fichier_Images() As String

    End Function


    Public Shared Function Type_Fichier_Images_et_pdf() As String

    End Function

    Public Shared Function Type_Fichier_Texte() As String

    End Function

    ''' <summary>
    ''' The only kind function that takes an input; the caller passes in the extension.
    ''' </summary>
    Public Shared Function Type_Fichier_XXX(ByVal _Extension As String) As String

    End Function

    Public Shared Function Type_Fichier_Excel() As String

    End Function

    Public Shared Function Type_Fichier_Excel_OOO() As String

    End Function

    Public Shared Function Type_Fichier_Word() As String

    End Function


    Public Shared Function Type_Fichier_Word_OOO() As String

    End Function



    Public Shared Function Type_Dossier_terrain() As String

    End Function


    Public Shared Function Type_Certificat_imression() As String

    End Function

    Public Shared Function Type_Certificat_P12() As String

    End Function

    Public Shared Function Type_Configuration() As String

    End Function

    Public Shared Function Type_Fichier_Compta() As String

    End Function
End Class
End Namespace
