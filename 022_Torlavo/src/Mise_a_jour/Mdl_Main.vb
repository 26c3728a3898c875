Imports Torlavo.Permissions
Imports System.Windows.Forms
Imports System.IO
Imports Torlavo.Fonction_Communes


Namespace Torlavo.Mise_a_jour
''' <summary>
''' Shared state for the updater. Friend fields are visible to every form and module in this
''' assembly, so any of them can change a mode or a path while an update runs.
''' </summary>
Public Module Mdl_Main

#Region "Variables du fichier My Settings"
    '////////////////////////////
    '//       mise à jour##   //
    '///////////////////////////
    Friend My_Settings_NePasFermer As Boolean

    '////////////////////////////
    '//    FIN mise à jour##   //
    '///////////////////////////

    ''GENERALITE

    Friend My_Settings_Proxy As Boolean
    ''' <summary>
    ''' Proxy and ProxyAuth are independent flags. Nothing in this module requires Proxy to be True
    ''' when ProxyAuth is set.
    ''' </summary>
    Friend My_Settings_ProxyAuth As Boolean
    Friend My_Settings_Proxy1 As String
    Friend My_Settings_Proxy2 As String
    Friend My_Settings_ProxyAuth1 As String
    Friend My_Settings_ProxyAuth2 As String

#End Region


#Region "Déclaration des variables de menu"

    ''' <summary>
    ''' These form references stay Nothing until a form is created and assigned, so test them before
    ''' use.
    ''' </summary>
    Friend _framMain As FrameMain
    Friend _fram_MAJ_Main As Frm_MAJ_Main
    Friend _fram_MAJ_Fichiers_Manquants As Frm_MAJ_Fichiers_Manquants
    Friend _fram_update As Frm_Update
#End Region


#Region "Déclaration des variables"
    Public _Mode_MAJ_Premier_lancement As Boolean

    ''' <summary>
    ''' With no initializer this starts False, the same as the explicit defaults below it.
    ''' </summary>
    Public _Mode_telechargement_fichier_annexes As Boolean
    Public _Mode_telechargement_fichier_PAS_VBnet As Boolean = False
    Public _Mode_telechargement_fichier_PAS_VB6 As Boolean = False
    Friend _Mode_telechargement_fichier_PAS_Terrain As Boolean = False

    Friend _Toujours_accepter_les_conditions_generales As Boolean
#End Region

#Region "Déclaration des variables"
    Friend temp_cursor As Windows.Forms.Cursor
#End Region


#Region "Mise à jour"
    ''' <summary>
    ''' These strings start as "" rather than Nothing, so length checks and concatenation work
    ''' before they are filled.
    ''' </summary>
    Friend Hashtable_Exe As String = ""
    Friend Hashtable_Exe_torlavo As String = ""
    Friend Hashtable_TitreForm As String = ""
    Friend Hashtable_Licenses As String = ""
    Friend Hashtable_Licenses_pour_les As String = ""
    Friend Hashtable_Repertoires As String = ""
    Friend Hashtable_DllVersions As String = ""
    Friend Hashtable_NomRepertoireModeles As String = ""
    Friend Hashtable_CHEMIN As String = ""
    Friend Hashtable_TYPE_LOGICIEL As String = ""
    Friend Version_VBnet As Boolean = False
    Friend RepertoireMaj As String = ""
    Friend RepertoireModelesMaj As String = ""
    Friend FichierMd5Chemin As String = ""
    Friend FichierMajCompresseChemin As String = ""
    Friend FichierMajDecompresseChemin As String = ""
    ''' <summary>
    ''' This is a Friend field, not a Const, so it can be reassigned at run time and every reader
    ''' then sees the new value.
    ''' </summary>
    Friend _Code_logiciel_A_MAJ As String = "DIAG189TAR1144419"
    Friend Autoriser_MAJ_des_modeles_de_rapport As Boolean = False
    Friend _exeBackup As String = ""
    Friend numVersionInstalle As String = ""
    ''' <summary>
    ''' Holds 0 until assigned and is not derived from the string above, so set both together.
    ''' </summary>
    Friend numVersionInstalle_dbl As Double

    ''' <summary>
    ''' An Integer with no initializer, so it is 0 until a launch mode is set.
    ''' </summary>
    Friend modeDeLancement As Integer

    Friend _desactiverModeles As Boolean = False
    Friend _aVerifieAvantQuitter As Boolean = False
    ''' <summary>
    ''' Unlike the paths above, these four start as Nothing, not "", so test for Nothing before
    ''' calling String methods on them.
    ''' </summary>
    Friend repertoireUpdate As String
    Friend repertoirePhp As String
    Friend repertoireDpe As String
    Friend repertoireDpe2012 As String
    Friend lienTelechargement As String = ""


#End Region

    Friend TimerSecondTick As Boolean

    Friend relancer_mise_a_jour As Boolean
    ''' <summary>
    ''' Defaults to True, so the countdown applies unless something clears it.
    ''' </summary>
    Friend lancer_mise_a_jour_avec_compte_a_rebour As Boolean = True


#Region "Message avec confirmation"
    Sub Main_TORLAVO_Launch_Init(ByVal arg() As String)

    End Sub
#End Region

#Region "Lancer le traitement de mise à jour"
    Sub Main_Outil_MAJ_Init(ByVal arg() As String)

    End Sub
#End Region

#Region "Lancer le traitement du téléchargement des aides PDF et sources"

    Sub Main_Outil_Telechargement_annexes_Init(ByVal arg() As String)


    End Sub
#End Region

#Region "Lancer le traitement de mise à jour"
    '/////////////////////LE PROGRAMME/////////////////////////////////////
    Friend Sub Main_Outil_MAJ(ByVal arg() As String)

    End Sub
#End Region


    Friend Sub DemarrerMaj()
    End Sub

    Private Sub DemarrerMaj_tr()
    End Sub

#Region "DemarrerMaj_tr_fin"
    Private Sub DemarrerMaj_tr_fin()


    End Sub
#End Region

#Region "DemarrerMaj_tr_fin_tr"
    Private Sub DemarrerMaj_tr_fin_tr()

    End Sub
#End Region


    Private Sub Telecharger_fichiers_critique_en_silence()

    End Sub


    Private Sub Telecharger_fichiers_en_silence_pas_les_modeles()
    End Sub

    ''' <summary>
    ''' As shown this returns Nothing, not an empty list, so a caller must test for Nothing before
    ''' looping over the result.
    ''' </summary>
    Private Function Filtrer_liste_fichier_a_telecharger(ByVal _liste_fichier As List(Of C_Fichier_to_download), ByVal _initial_type_logiciel As String, ByVal uniquement_fichier_indispensables As Boolean) As List(Of C_Fichier_to_download)
        Return Nothing

    End Function


    Friend Sub DemarrerMaj_Fichier_Manquants()
    End Sub

    Private Sub DemarrerMaj_Fichier_Manquants_tr()
    End Sub

    Private Sub DemarrerMaj_Fichier_Manquants_tr_fin()
    End Sub

    Private Sub Determination_des_information_de_la_version(ByVal _C_Type_Logiciel As String)

    End Sub

    Private Function QuelleApplicationTorlavoMethodeDll() As String


        Return Nothing
    End Function

    Private Sub QuelleApplicationTorlavoMethodeChemin()

    End Sub

    Private _QuelleApplicationTorlavoMethodeDll_faite As Boolean = False


    ''' <summary>
    ''' The stream is passed ByRef so the caller holds it open. Pass the same variable to
    ''' Liberer_le_lock_sur_le_repdiag to release it. As shown this returns True.
    ''' </summary>
    Public Function Mettre_un_lock_sur_le_repdiag(ByVal fichier_de_lecture As String, ByRef verouillage_stream_fichier_de_lecture As System.IO.FileStream) As Boolean


        Return True
    End Function

    Public Sub Liberer_le_lock_sur_le_repdiag(ByVal fichier_de_lecture As String, ByRef verouillage_stream_fichier_de_lecture As System.IO.FileStream)


    End Sub


End Module
End Namespace
