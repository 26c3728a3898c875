' Puts local files on the server over HTTPS from a queue, and starts either an upload window or an
' explorer window for the server's files. ConfigHTTPS_TRANSFERT_Charger runs first: it sets
' file_dossier_param and loads the close and proxy settings. ThreadAnalyse_des_nouveau_fichiers
' lists new queue files into list_cmdll_a_traiter. ThreadAjouterListe reads each one into an entry
' of C_Internet_upload.File_attente. The background ThreadUploadsScan then takes the head of that
' list, sends it, and either removes it or moves it to the end. Every change to the list and the
' grid goes through Sur_fenetre, so it runs on the explorer window's thread whenever that window
' needs an Invoke.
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



Module Mdl_HTTPS_Main
    ''' <summary>
    ''' Created and started by UploadsInit; runs ThreadUploadsScan.
    ''' </summary>
    Friend ThreadUpload As Thread
    Friend _fram_phttps_principale As Form = Nothing
    ''' <summary>
    ''' Shared by the upload thread and the window: File_attente is the queue and En_cours is the
    ''' entry being sent.
    ''' </summary>
    Friend C_Internet_upload As New C_General_Internet_upload()

    Friend VerifySszipPresence As Boolean = False
    Friend UploadCheckError As Boolean = False

    ''' <summary>
    ''' Paths found by the scan that are waiting to be read; ThreadAjouterListe empties it.
    ''' </summary>
    Friend list_cmdll_a_traiter As New List(Of String)

    Friend Repertoire_serveur_URL As String = ""

    Friend Fenetre_Option_ouverte As Boolean = False

    Friend G_FermerAuto As Boolean = False
    Friend G_UtiliserUnProxy As Boolean = False
    Friend G_ProxyAuth As Boolean = False
    Friend G_Proxy1 As String = ""
    Friend G_Proxy2 As String = ""
    Friend G_ProxyAuth1 As String = ""
    Friend G_ProxyAuth2 As String = ""

    ''' <summary>
    ''' Config_HTTPS.ini and the queue files (.cmdll, .cmxml) lie in file_dossier_param, which is
    ''' dossierApplicationData\dossier_parametres\.
    ''' </summary>
    Friend dossierApplicationData As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TORLAVO"
    Friend dossier_parametres As String = "Parametres"
    ''' <summary>
    ''' Ends with a backslash, so file names are appended directly; stays empty until
    ''' ConfigHTTPS_TRANSFERT_Charger sets it.
    ''' </summary>
    Friend file_dossier_param As String = ""

    ''' <summary>The HTTPS transfer; arg(0), when given, is the server's address (e.g. https://host/).</summary>
    Sub Main_Update_HTTPS(arg() As String)
        ' Only the first argument is used; any others are ignored.
        If arg IsNot Nothing AndAlso arg.Length > 0 Then Repertoire_serveur_URL = arg(0)
        Main_HTTPS(True)
    End Sub

    Sub Main_MAJ_TORLAVO_V4_HTTPS()
        Main_HTTPS(False)
    End Sub

    ''' <summary>The explorer of the server's files; arg(0), when given, is the server's address.</summary>
    Sub Main_Explorateur_HTTPS(arg() As String)
        ConfigHTTPS_TRANSFERT_Charger()
        Dim _Frm As New Frm_http_Explorateur
        ' In a single-line If, both statements after the colon run only when an argument was
        ' given.
        If arg IsNot Nothing AndAlso arg.Length > 0 Then _Frm.txt_serveur.Text = arg(0) : Repertoire_serveur_URL = arg(0)
        _fram_phttps_principale = _Frm
        Application.Run(_Frm)
    End Sub

    ''' <summary>
    ''' Set by UploadsInit and cleared when ThreadUploadsScan ends, so at most one upload thread
    ''' runs at a time.
    ''' </summary>
    Private UploadsInit_uploadStarted As Boolean = False
    Friend UploadsInit_uploadStopRequiered As Boolean = False

    ''' <summary>
    ''' True opens the transfer window, False the other window; Application.Run blocks until that
    ''' window closes.
    ''' </summary>
    Friend Sub Main_HTTPS(_IS_HTTPS_transfert As Boolean)
        ConfigHTTPS_TRANSFERT_Charger()
        ' The window's timers start the scan of the queue files and the uploads.
        _fram_phttps_principale = If(_IS_HTTPS_transfert, New Frm_HTTPS_Transfert, New Frm_MAJ_TORLAVO_V4)
        Application.Run(_fram_phttps_principale)
    End Sub

    ''' <summary>
    ''' Makes Fermer_Application_HTTPS_transfert act only on its first call.
    ''' </summary>
    Private Fermer_Application_HTTPS_transfert_en_cours As Boolean = False
    ''' <summary>Reads Config_HTTPS.ini, as Frm_Options_HTTP writes it, into the G_ settings.</summary>
    Friend Sub ConfigHTTPS_TRANSFERT_Charger()
        ' The path is set before the existence check, so the queue scan gets its folder even when
        ' no ini file exists.
        file_dossier_param = dossierApplicationData & "\" & dossier_parametres & "\"
        If Not IO.File.Exists(file_dossier_param & "Config_HTTPS.ini") Then Exit Sub
        For Each _ligne In IO.File.ReadAllLines(file_dossier_param & "Config_HTTPS.ini")
            Dim _cle As String = _ligne.Split("="c)(0)
            ' Mid is 1-based, so cutting at key length + 2 skips the "=". For example,
            ' "Proxy1=host:8080" gives key "Proxy1" and Mid(line, 8) = "host:8080". Any later "="
            ' stays in the value, a line without "=" gives an empty value, and unknown keys are
            ' ignored. CBool throws on text that is neither a boolean nor a number.
            Dim _valeur As String = Mid(_ligne, _cle.Length + 2)
            Select Case _cle
                Case "FermerAuto" : G_FermerAuto = CBool(_valeur)
                Case "UtiliserUnProxy" : G_UtiliserUnProxy = CBool(_valeur)
                Case "proxy_auth_requise" : G_ProxyAuth = CBool(_valeur)
                Case "Proxy1" : G_Proxy1 = _valeur
                Case "Proxy2" : G_Proxy2 = _valeur
                Case "Proxy_auth1" : G_ProxyAuth1 = _valeur
                Case "Proxy_auth2" : G_ProxyAuth2 = _valeur
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Stops a second scan from starting while one is still walking the folder.
    ''' </summary>
    Private ThreadAnalyse_des_nouveau_fichiers_en_cours As Boolean = False
    Friend Sub ThreadAjouterListe()
        ' Loops over a snapshot so the Remove inside the loop doesn't break enumeration; a file is
        ' removed from the list even when it couldn't be read.
        For Each _fichier In list_cmdll_a_traiter.ToArray()
            ThreadMiseEnFileDattente(_fichier)
            list_cmdll_a_traiter.Remove(_fichier)
        Next
    End Sub

    ''' <summary>A queue file that can't be read stays where it is, out of the queue.</summary>
    Friend Sub ThreadMiseEnFileDattente(fichier As String)
        ' The extension test ignores case; any name not ending in .cmxml is read as a .cmdll.
        Dim _data As C_Data_File_attente_Upload = If(fichier.EndsWith(".cmxml", StringComparison.OrdinalIgnoreCase), LireFichierCmxml(fichier), LireFichierCmdll(fichier))
        If _data Is Nothing Then Exit Sub
        ' Records the queue file's path so Retirer_de_la_file can delete it once the entry is
        ' done.
        _data.Fichier_commande = fichier
        InvokeChangeControl_tr_Ajout_composant(_data)
    End Sub

    ''' <summary>
    ''' Every queue file seen during this run; a file still on disk is therefore queued once, not on
    ''' every scan.
    ''' </summary>
    Private _liste_des_fichiers_analyses As New List(Of String)

    ''' <summary>A .cmdll holds three lines: the local file, the server folder, the base.</summary>
    Private Function LireFichierCmdll(fichier As String) As C_Data_File_attente_Upload
        Dim _lignes() As String = IO.File.ReadAllLines(fichier)
        ' Lines after the third are ignored.
        If _lignes.Length < 3 Then Return Nothing
        Return New C_Data_File_attente_Upload With {.Fichier_local = _lignes(0), .Repertoire_distant = _lignes(1), .ID_base = _lignes(2)}
    End Function

    Private Function LireFichierCmxml(fichier As String) As C_Data_File_attente_Upload
        Try
            Using _flux = IO.File.OpenRead(fichier)
                ' XmlSerializer reports malformed XML as InvalidOperationException, which the
                ' Catch turns into Nothing; IO errors are not caught here.
                Return CType(New XmlSerializer(GetType(C_Data_File_attente_Upload)).Deserialize(_flux), C_Data_File_attente_Upload)
            End Using
        Catch ex As InvalidOperationException
            Return Nothing
        End Try
    End Function

    Friend Sub UploadsInit()
        If UploadsInit_uploadStarted Then Exit Sub
        UploadsInit_uploadStarted = True
        UploadsInit_uploadStopRequiered = False
        ' As a background thread it doesn't keep the process alive after the window closes.
        ThreadUpload = New Thread(AddressOf ThreadUploadsScan) With {.IsBackground = True}
        ThreadUpload.Start()
    End Sub

    Private Function Fonction_ListView_cout_egal_0() As Boolean
        Return C_Internet_upload.File_attente.Count = 0
    End Function

    ''' <summary>
    ''' Sends the queue, first in first out, until a stop is asked. A sent file's queue file is deleted; so is
    ''' the queue file of a local file that no longer exists; after a failed sending the file goes to the end
    ''' of the queue and the next is sent after a pause.
    ''' </summary>
    Friend Sub ThreadUploadsScan()
        ' The stop flag is checked once per pass, so an upload already running finishes before the
        ' loop ends.
        Do Until UploadsInit_uploadStopRequiered
            Dim _data As C_Data_File_attente_Upload = InvokeChangeControl_tr_UploadStart()
            If _data Is Nothing Then
                ' With an empty queue the loop polls every 200 ms.
                Thread.Sleep(200)
            ElseIf Not IO.File.Exists(_data.Fichier_local) Then
                ' The local file is gone: its entry and its queue file are removed without any
                ' sending.
                InvokeChangeControl_tr_UploadEndErrorDelete()
            Else
                Dim _erreur As String = C_Internet_upload.Upload(_data)
                ' Upload returns "" on success and an error text otherwise.
                If _erreur = "" Then
                    InvokeChangeControl_tr_UploadEnd()
                    ' The end-of-transfer notice appears only when this sending emptied the queue.
                    If Fonction_ListView_cout_egal_0() Then InvokeChangeControl_tr_TransfertOK()
                Else
                    InvokeChangeControl_tr_UploadEndError(_erreur)
                    ' The window gets the 5000 ms wait to show while this thread sleeps for the
                    ' same time, then the notice is hidden again.
                    InvokeChangeControl_tr_ErreurConnexion(True, 5000)
                    Thread.Sleep(5000)
                    InvokeChangeControl_tr_ErreurConnexion(False, 0)
                End If
            End If
        Loop
        UploadsInit_uploadStarted = False
    End Sub

    Friend Sub Suprimer_fichier_Temporaires()


    End Sub

    Friend Sub Fermer_Application_HTTPS_transfert()
        If Fermer_Application_HTTPS_transfert_en_cours Then Exit Sub
        Fermer_Application_HTTPS_transfert_en_cours = True
        UploadsInit_uploadStopRequiered = True
        ' BeginInvoke posts Close to the window's thread without waiting, so this can be called
        ' from the upload thread or from the window itself.
        If _fram_phttps_principale IsNot Nothing Then _fram_phttps_principale.BeginInvoke(New Action(AddressOf _fram_phttps_principale.Close))
    End Sub

    ''' <summary>
    ''' The window shows the queue (DTGV_UPL, the status bar): the tr_ calls of the upload thread run their
    ''' tr_invoke_ twin on the window's thread, which also keeps the queue's list to one thread at a time.
    ''' </summary>
    Private Function Fenetre() As Frm_http_Explorateur
        ' TryCast gives Nothing for the other two window types, so grid and status updates are
        ' skipped with them.
        Return TryCast(_fram_phttps_principale, Frm_http_Explorateur)
    End Function

    Private Function Sur_fenetre(_appel As [Delegate], ParamArray _arguments() As Object) As Object
        ' Invoke blocks until the window's thread has run the delegate and returns its result.
        ' Without the explorer window, or when no Invoke is needed, the delegate runs on the
        ' calling thread.
        If Fenetre() IsNot Nothing AndAlso Fenetre.InvokeRequired Then Return Fenetre.Invoke(_appel, _arguments)
        Return _appel.DynamicInvoke(_arguments)
    End Function

    Private Sub Retirer_de_la_file(_data As C_Data_File_attente_Upload)
        C_Internet_upload.File_attente.Remove(_data)
        ' The queue file is deleted before the window check, so it goes even when no grid is
        ' shown.
        IO.File.Delete(_data.Fichier_commande)
        If Fenetre() Is Nothing Then Exit Sub
        For Each _ligne As DataGridViewRow In Fenetre.DTGV_UPL.Rows
            ' The row is found by reference through the Tag set in
            ' InvokeChangeControl_tr_invoke_Ajout_composant; only the first match is removed.
            If _ligne.Tag Is _data Then Fenetre.DTGV_UPL.Rows.Remove(_ligne) : Exit For
        Next
    End Sub

    'tr_convenient_fonctions
    Friend Function InvokeChangeControl_tr_UploadStart() As C_Data_File_attente_Upload
        Return Sur_fenetre(New Func(Of C_Data_File_attente_Upload)(AddressOf InvokeChangeControl_tr_invoke_UploadStart))
    End Function

    Friend Function InvokeChangeControl_tr_invoke_UploadStart() As C_Data_File_attente_Upload
        ' The head of the list, or Nothing when it's empty; it's stored in En_cours because the
        ' end and error calls act on it later.
        C_Internet_upload.En_cours = C_Internet_upload.File_attente.FirstOrDefault()
        If C_Internet_upload.En_cours IsNot Nothing AndAlso Fenetre() IsNot Nothing Then Fenetre.StatusTextGauche1.Text = Traduction_Envoie_de() & IO.Path.GetFileName(C_Internet_upload.En_cours.Fichier_local)
        Return C_Internet_upload.En_cours
    End Function

    Friend Sub InvokeChangeControl_tr_UploadEnd()
        Sur_fenetre(New Action(AddressOf InvokeChangeControl_tr_invoke_UploadEnd))
    End Sub

    Friend Sub InvokeChangeControl_tr_invoke_UploadEnd()
        Retirer_de_la_file(C_Internet_upload.En_cours)
    End Sub

    Friend Sub InvokeChangeControl_tr_UploadEndError(erreurstr As String)
        Sur_fenetre(New Action(Of String)(AddressOf InvokeChangeControl_tr_invoke_UploadEndError), erreurstr)
    End Sub

    ''' <summary>The file goes to the end of the queue, to be sent again.</summary>
    Friend Sub InvokeChangeControl_tr_invoke_UploadEndError(erreurstr As String)
        C_Internet_upload.File_attente.Remove(C_Internet_upload.En_cours)
        ' Remove then Add moves the entry to the end: with A failing in A, B, C, the queue becomes
        ' B, C, A. A single entry stays where it is.
        C_Internet_upload.File_attente.Add(C_Internet_upload.En_cours)
        If Fenetre() IsNot Nothing Then Fenetre.StatusTextGauche2.Text = erreurstr
    End Sub

    Friend Sub InvokeChangeControl_tr_UploadEndErrorDelete()
        Sur_fenetre(New Action(AddressOf InvokeChangeControl_tr_invoke_UploadEndErrorDelete))
    End Sub

    Friend Sub InvokeChangeControl_tr_invoke_UploadEndErrorDelete()
        Retirer_de_la_file(C_Internet_upload.En_cours)
    End Sub

    Friend Sub InvokeChangeControl_tr_UploadCheckError()

    End Sub

    Friend Sub InvokeChangeControl_tr_invoke_UploadCheckError()

    End Sub

    Friend Sub InvokeChangeControl_tr_ChangeImage(_ImageKey As String)
    End Sub

    Friend Sub InvokeChangeControl_tr_invoke_ChangeImage(_ImageKey As String)

    End Sub

    Friend Sub InvokeChangeControl_tr_ProgressBar(percent_global As Integer, percent_file As Integer, speed As Double, speedinstantanee As Double)

    End Sub

    Friend Sub InvokeChangeControl_tr_invoke_ProgressBar(percent_global As Integer, percent_file As Integer, speed As Double, speedinstantanee As Double)

    End Sub

    Friend Sub InvokeChangeControl_tr_ErreurConnexion(LlConnectError_Visible As Boolean, temps_attente_msecondes As Integer)
        Sur_fenetre(New Action(Of Boolean, Integer)(AddressOf InvokeChangeControl_tr_invoke_ErreurConnexion), LlConnectError_Visible, temps_attente_msecondes)
    End Sub

    Friend Sub InvokeChangeControl_tr_invoke_ErreurConnexion(LlConnectError_Visible As Boolean, temps_attente_msecondes As Integer)
        If Fenetre() IsNot Nothing Then Fenetre.InvokeChangeControl_ErreurConnexion(LlConnectError_Visible, temps_attente_msecondes)
    End Sub

    Friend Sub InvokeChangeControl_tr_TransfertOK()
        Sur_fenetre(New Action(AddressOf InvokeChangeControl_tr_invoke_TransfertOK))
    End Sub

    ''' <summary>The queue is empty: the window says so, and closes when the options ask it (FermerAuto).</summary>
    Friend Sub InvokeChangeControl_tr_invoke_TransfertOK()
        If Fenetre() IsNot Nothing Then Fenetre.StatusTextGauche1.Text = Traduction_Transfert_Termine()
        ' Closes the application when FermerAuto was set in Config_HTTPS.ini.
        If G_FermerAuto Then Fermer_Application_HTTPS_transfert()
    End Sub

    Friend Sub InvokeChangeControl_tr_Transfert()

    End Sub

    Friend Sub InvokeChangeControl_tr_invoke_Transfert()

    End Sub

    Friend Sub InvokeChangeControl_tr_Ajout_composant(data As C_Data_File_attente_Upload)
        Sur_fenetre(New Action(Of C_Data_File_attente_Upload)(AddressOf InvokeChangeControl_tr_invoke_Ajout_composant), data)
    End Sub

    Friend Sub InvokeChangeControl_tr_invoke_Ajout_composant(data As C_Data_File_attente_Upload)
        ' The entry is queued even without a window or a local file; the upload loop later removes
        ' an entry whose file is missing.
        C_Internet_upload.File_attente.Add(data)
        If Fenetre() Is Nothing OrElse Not IO.File.Exists(data.Fichier_local) Then Exit Sub
        ' Rows.Add returns the new row's index, and its Tag links the row back to the entry. The
        ' columns are: an empty first cell, "remote folder/file name", and the size in bytes.
        Fenetre.DTGV_UPL.Rows(Fenetre.DTGV_UPL.Rows.Add(Nothing, data.Repertoire_distant & "/" & IO.Path.GetFileName(data.Fichier_local), New IO.FileInfo(data.Fichier_local).Length)).Tag = data
    End Sub

    Friend Sub ResetCounters()

    End Sub

    ''' <summary>Puts the queue files (.cmdll, .cmxml) seen in file_dossier_param for the first time in list_cmdll_a_traiter.</summary>
    Friend Sub ThreadAnalyse_des_nouveau_fichiers()
        ' Exits when a scan is already running or the parameters folder doesn't exist.
        If ThreadAnalyse_des_nouveau_fichiers_en_cours OrElse Not IO.Directory.Exists(file_dossier_param) Then Exit Sub
        ThreadAnalyse_des_nouveau_fichiers_en_cours = True
        For Each _fichier In IO.Directory.GetFiles(file_dossier_param)
            ' Lower-casing the extension makes ".CMDLL" and ".cmdll" match alike.
            Dim _extension As String = IO.Path.GetExtension(_fichier).ToLower()
            If (_extension = ".cmdll" OrElse _extension = ".cmxml") AndAlso Not _liste_des_fichiers_analyses.Contains(_fichier) Then
                _liste_des_fichiers_analyses.Add(_fichier)
                list_cmdll_a_traiter.Add(_fichier)
            End If
        Next
        ThreadAnalyse_des_nouveau_fichiers_en_cours = False
    End Sub

    Friend Function Is_HTTPS_Transfet_Cloud() As Boolean
        Return True
    End Function

    Friend Function Is_HTTPS_Transfet_ZE_ou_LICIELWEB() As Boolean
        Return True
    End Function

End Module
