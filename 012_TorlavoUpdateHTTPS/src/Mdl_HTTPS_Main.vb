Imports System.Threading
Imports Torlavo.Fonction_Communes
Imports Torlavo.Fonction_Communes.Mdl_Fonctions_Communes
Imports Torlavo.Fonction_LDiag.Mdl_LDiag_Internet
Imports Torlavo.UpdateHTTPS.Mdl_Traduction
Imports MySql.Data
Imports System.Net.Sockets
Imports System.Windows.Forms.DataVisualization.Charting
Imports GemBox.Pdf
Imports System.Web
Imports System.Xml.Serialization

Imports System.Data.SQLite



''' <summary>
''' Module members are Shared, so each field here is a single copy for the whole process and visible
''' to every thread that uses the module.
''' </summary>
Module Mdl_HTTPS_Main
    Friend ThreadUpload As Thread
    Friend _fram_phttps_principale As Form = Nothing
    ''' <summary>
    ''' This instance is created when the module is first used, and every caller shares it.
    ''' </summary>
    Friend C_Internet_upload As New C_General_Internet_upload()

    Friend VerifySszipPresence As Boolean = False
    Friend UploadCheckError As Boolean = False

    Friend list_cmdll_a_traiter As New List(Of String)

    Friend Repertoire_serveur_URL As String = ""

    Friend Fenetre_Option_ouverte As Boolean = False

    ''' <summary>
    ''' These are the values before any settings are read: no proxy, no proxy authentication, and
    ''' empty proxy and credential strings.
    ''' </summary>
    Friend My_Settings_NePasFermer As Boolean = False
    Friend My_Settings_Proxy As Boolean = False
    Friend My_Settings_ProxyAuth As Boolean = False
    Friend My_Settings_Proxy1 As String = ""
    Friend My_Settings_Proxy2 As String = ""
    Friend My_Settings_ProxyAuth1 As String = ""
    Friend My_Settings_ProxyAuth2 As String = ""

    Sub Main_Update_HTTPS(arg() As String)
    End Sub

    Sub Main_MAJ_TORLAVO_V4_HTTPS()
    End Sub

    Sub Main_Explorateur_HTTPS(arg() As String)
    End Sub

    ''' <summary>
    ''' This flag is Private, so only this module can see whether uploads have started. The stop
    ''' request flag below is Friend, so other code in the assembly can set it.
    ''' </summary>
    Private UploadsInit_uploadStarted As Boolean = False
    Friend UploadsInit_uploadStopRequiered As Boolean = False

    Friend Sub Main_HTTPS(_IS_HTTPS_transfert As Boolean)


    End Sub

    Private Fermer_Application_HTTPS_transfert_en_cours As Boolean = False
    Friend Sub ConfigHTTPS_TRANSFERT_Charger()

    End Sub

    Private ThreadAnalyse_des_nouveau_fichiers_en_cours As Boolean = False
    Friend Sub ThreadAjouterListe()

    End Sub

    Friend Sub ThreadMiseEnFileDattente(fichier As String)

    End Sub

    Private _liste_des_fichiers_analyses As New List(Of String)

    Private Function LireFichierCmdll(fichier As String) As C_Data_File_attente_Upload
        Return Nothing
    End Function

    Private Function LireFichierCmxml(fichier As String) As C_Data_File_attente_Upload
        Return Nothing
    End Function

    Friend Sub UploadsInit()

    End Sub

    Private Function Fonction_ListView_cout_egal_0() As Boolean
        Return True
    End Function

    Friend Sub ThreadUploadsScan()

    End Sub

    Friend Sub Suprimer_fichier_Temporaires()


    End Sub

    Friend Sub Fermer_Application_HTTPS_transfert()

    End Sub

    'tr_convenient_fonctions
    Friend Function InvokeChangeControl_tr_UploadStart() As C_Data_File_attente_Upload

        Return Nothing
    End Function

    Friend Function InvokeChangeControl_tr_invoke_UploadStart() As C_Data_File_attente_Upload

        Return Nothing
    End Function

    Friend Sub InvokeChangeControl_tr_UploadEnd()


    End Sub

    Friend Sub InvokeChangeControl_tr_invoke_UploadEnd()


    End Sub

    Friend Sub InvokeChangeControl_tr_UploadEndError(erreurstr As String)

    End Sub

    Friend Sub InvokeChangeControl_tr_invoke_UploadEndError(erreurstr As String)

    End Sub

    Friend Sub InvokeChangeControl_tr_UploadEndErrorDelete()

    End Sub

    Friend Sub InvokeChangeControl_tr_invoke_UploadEndErrorDelete()

    End Sub

    Friend Sub InvokeChangeControl_tr_UploadCheckError()

    End Sub

    Friend Sub InvokeChangeControl_tr_invoke_UploadCheckError()

    End Sub

    Friend Sub InvokeChangeControl_tr_ChangeImage(_ImageKey As String)
    End Sub

    Friend Sub InvokeChangeControl_tr_invoke_ChangeImage(_ImageKey As String)

    End Sub

    ''' <summary>
    ''' The percentages are Integer, so callers must convert fractional progress to whole numbers
    ''' before passing it. The speeds stay Double.
    ''' </summary>
    Friend Sub InvokeChangeControl_tr_ProgressBar(percent_global As Integer, percent_file As Integer, speed As Double, speedinstantanee As Double)

    End Sub

    Friend Sub InvokeChangeControl_tr_invoke_ProgressBar(percent_global As Integer, percent_file As Integer, speed As Double, speedinstantanee As Double)

    End Sub

    ''' <summary>
    ''' As an Integer, the wait can be at most 2,147,483,647. Read as milliseconds, that is about
    ''' 24.8 days.
    ''' </summary>
    Friend Sub InvokeChangeControl_tr_ErreurConnexion(LlConnectError_Visible As Boolean, temps_attente_msecondes As Integer)

    End Sub

    Friend Sub InvokeChangeControl_tr_invoke_ErreurConnexion(LlConnectError_Visible As Boolean, temps_attente_msecondes As Integer)

    End Sub

    Friend Sub InvokeChangeControl_tr_TransfertOK()

    End Sub

    Friend Sub InvokeChangeControl_tr_invoke_TransfertOK()

    End Sub

    Friend Sub InvokeChangeControl_tr_Transfert()

    End Sub

    Friend Sub InvokeChangeControl_tr_invoke_Transfert()

    End Sub

    Friend Sub InvokeChangeControl_tr_Ajout_composant(data As C_Data_File_attente_Upload)
    End Sub

    Friend Sub InvokeChangeControl_tr_invoke_Ajout_composant(data As C_Data_File_attente_Upload)
    End Sub

    Friend Sub ResetCounters()

    End Sub

    Friend Sub ThreadAnalyse_des_nouveau_fichiers()

    End Sub

    Friend Function Is_HTTPS_Transfet_Cloud() As Boolean
        Return True
    End Function

    Friend Function Is_HTTPS_Transfet_ZE_ou_LICIELWEB() As Boolean
        Return True
    End Function

End Module
