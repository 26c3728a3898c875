' Holds update state at module scope, so every caller shares one Thread reference and two Boolean
' flags. Main_Update ends the process with exit code 0. MajEnCoursUtilisation,
' DecompressionDeLaMaj_tr_V4 and VerifierFichierMd5SiPresent return True whatever their input, and
' the other routines have empty bodies. A native import and exception types sit beside the module
' in their own namespaces.
Imports Torlavo.Autres_Fonctions
Imports Torlavo.Deplacer_classeurs_en_lots
Imports Torlavo.Fonction_Communes
Imports Torlavo.Fonction_Communes.Gestion_des_fichiers
Imports Torlavo.Linter
Imports System.Security
Imports System.Threading

Namespace Torlavo.Mise_a_jour

Module Mdl_Update_Main
    ''' <summary>
    ''' Starts as Nothing, so any reader must handle the case where no thread was ever assigned.
    ''' </summary>
    Public NouveauThread As Thread = Nothing
    Public Relancer_la_mise_a_jour As Boolean = False


    ''' <summary>
    ''' Stops the process at once (as End does): form closing events, Finally blocks and Dispose do not run.
    ''' </summary>
    Public Sub Main_Update()
        Environment.Exit(0)
    End Sub


    Private Sub ActiverVisuelDesChangementDesModeles()
    End Sub

    Private Function MajEnCoursUtilisation(ByVal f As String) As Boolean
        Return True
    End Function

    Public Sub DecompressionDeLaMaj()

    End Sub
    Public DecompressionDeLaMaj_installerModeles As Boolean


    ''' <summary>
    ''' liste_des_erreurs is ByRef so a caller's string could receive errors, but here it is left
    ''' untouched and the result is always True.
    ''' </summary>
    Public Function DecompressionDeLaMaj_tr_V4(ByRef liste_des_erreurs As String, ByVal Avec_Log As Boolean) As Boolean
        Return True
    End Function

    Public Sub framMainClose()
    End Sub



    Public Sub fram_update_Normal()

    End Sub

    Public Sub fram_update_Visible(ByVal _Visible As Boolean)
    End Sub

    Public Sub fram_update_TopMost(ByVal _top_most As Boolean)
    End Sub


    Public Sub Relancer_la_mise_a_jour_tr()

    End Sub

    Public Function VerifierFichierMd5SiPresent() As Boolean
        Return True
    End Function

    Public Sub VerifierUnExePresentAvantQuitter()

    End Sub

End Module

Friend NotInheritable Class SafeNativeMethods

    ''' <summary>
    ''' Declare Ansi marshals both paths as ANSI strings, and ByRef lets the native function hand
    ''' back changed strings.
    ''' </summary>
    Public Declare Ansi Function bnUnzipFile Lib "bnzlib.dll" (ByRef sSrc As String, ByRef sDst As String) As Integer

End Class

End Namespace

Namespace ComponentAce.Compression.Exception
    Friend Class ArchiverConst
        Friend Shared ReadOnly ErrorMessages As String() = New String() {
            "", "", "", "", "", "", "", "", "", "",
            "", "", "", "", "", "", "", "", "", "",
            "", "", "", "", "", "", "", "", "", "",
            "", "", "", "", "", "", "", "", "", "",
            "", "", "", "", "", "", "", "", "", "",
            "", "", "", "", "", "", "", "", "", "",
            "", "", "", "", "", ""}
    End Class
End Namespace

Namespace ComponentAce.Compression.Archiver
    Public Class ArchiverException
        Inherits System.Exception
        Public Args As Object()
        Public ErrorCode As ErrorCode

        Public Sub New(message As String, errorCode As ErrorCode,
                       args As Object(), innerException As System.Exception)
        End Sub
    End Class
End Namespace

Namespace ComponentAce.Encryption
    Friend Class ECipherException
        Inherits Exception
        Public ErrorCode As Integer
    End Class
End Namespace
