Imports System.IO
Imports System.Text
Imports System.Threading
Imports System.Net
Imports System.Text.RegularExpressions

''' <summary>
''' Keeps a hidden helper in the notification area that downloads documents from a web server, opens
''' each with its associated program and posts it back whenever its modification time changes. Main
''' first compares the updater and the application with MD5 values from the server. It then either
''' passes its command line through a named pipe to a copy already running and exits, or becomes the
''' running copy: it loads the pipe, starts a one-second polling timer, builds the tray menu and
''' sends its own command line into the pipe. ouverture_nouveau_fichier decrypts such a command,
''' fetches the file through BackgroundWorker_Download into temp\&lt;session&gt;\&lt;name&gt; and
''' records it in the shared TorlavoGlobals.documents list. The timer handler walks that list, calls
''' Upload for changed files, writes the outcome back and asks frame_gui to refresh when it is
''' visible.
''' </summary>
Public Class frame_telechargement

    '----------------------------------------------------------------------------------------------------------------------------------
    ' DECLARATION DES VARIABLES
    '----------------------------------------------------------------------------------------------------------------------------------
    '
    ' Déclaration des constantes
    '
    Public TORLAVO_PIPE_ADDRESS = "\\.\pipe\quavelia_pipe"

    ' Déclaration des classes
    Private OOO As Object
    Private ODT As Object

    ' Déclaration des delegates
    Delegate Sub Frame(ByVal type As [Boolean], ByVal f As [String])
    ''' <summary>
    ''' Download wraps ThreadStats in this delegate and passes it to Me.Invoke with the total
    ''' length, bytes received, percentage, speed in bytes per second (-1 until the first sample)
    ''' and the file name, so the labels change on the UI thread; the Frame delegate above plays the
    ''' same role for the window title through ThreadFrame.
    ''' </summary>
    Delegate Sub Stats(ByVal length As Long, ByVal position As Long, ByVal percent As Integer, ByVal speed As Double, ByVal exename As [String])

    ' Déclaration des variables string
    Dim ligne_de_commande As String = ""

    ' Déclaration des variables boolean
    Dim TORLAVO_DEBUG As Boolean = False
    Private WORD_LANCE As Boolean = True

    ' ********************************************************************************************************************************
    ' Déclaration des variables de répertoires
    Private application_repertoire As String = My.Application.Info.DirectoryPath & "\"
    ''' <summary>
    ''' Each session gets its own subfolder here, created by ouverture_nouveau_fichier;
    ''' vider_repertoire_temp deletes the whole tree when the user quits from the tray menu or the
    ''' form is closed.
    ''' </summary>
    Private application_repertoire_temp As String = application_repertoire & "temp" & "\"
    ''' <summary>
    ''' Combined with application_repertoire to hash the running executable in verifier_maj_app, and
    ''' quoted in the messages built by afficher_erreur.
    ''' </summary>
    Private application_nom As String = My.Application.Info.AssemblyName & ".exe"
    ' The update server (md5.php, quavelia.exe, quavelia_updater.exe): the setting QUAVELIA_SERVEUR (host[:port]), else the maker's.
    Private SERVEUR_TORLAVO As String = If(Environment.GetEnvironmentVariable("QUAVELIA_SERVEUR"), "fichier.example")
    ''' <summary>
    ''' Server-side path of the application; verifier_maj_app appends it after md5.php?fichier= to
    ''' ask for the expected hash, and after the host to build the download URL given to the
    ''' updater, so both refer to the same file.
    ''' </summary>
    Private SERVEUR_EXE As String = "/TORLAVO_WebDAV/quavelia.exe"
    ''' <summary>
    ''' Same scheme for the updater executable, which verifier_maj_updater checks and replaces
    ''' before verifier_maj_app can launch it.
    ''' </summary>
    Private SERVEUR_EXE_UPDATER As String = "/TORLAVO_WebDAV/quavelia_updater.exe"
    ' ********************************************************************************************************************************
    '
    Private HTTP_RESPONSE As String = ""
    Private fichier_a_ete_utilise As Boolean = False

    ''' <summary>
    ''' Order matters here: the updater is brought up to date before the application check because
    ''' verifier_maj_app may launch it; the command line is validated before any setup; and the
    ''' search for another copy comes before TORLAVO_PIPE.load, so a second copy sends its command
    ''' and exits without loading the pipe, creating a timer or showing a tray icon.
    ''' </summary>
    Public Sub Main()

        ' The form is only shown while a download runs; verifier_maj_updater and
        ' ouverture_nouveau_fichier call Show before starting the worker and Hide after it.
        Me.Hide()

        '
        ' Création d'une SortedList
        '
        TorlavoGlobals.documents = New SortedList()
        ' Created before the update checks and the timer, because the timer handler enumerates
        ' this list and ouverture_nouveau_fichier adds to it, keyed by the local path of each
        ' downloaded file.
        verifier_maj_updater()
        ' If the user accepts an update, this call starts the updater and ends the process, so
        ' nothing below runs.
        verifier_maj_app()
        '

        ligne_de_commande = filtrer_caracteres_interdits(Command())
        ' Command() returns the raw argument text; once quotes and line breaks are stripped, an
        ' empty string (no arguments, or only quotes) shows the download error and ends the
        ' process.
        If ligne_de_commande = "" Then
            TorlavoMessageBox.Show("Le fichier n'a pas pu être téléchargé", "Erreur", MessageBoxButtons.OK, MessageBoxIcon.Error)
            System.Environment.Exit(0)
        End If
        ' ********************************************************************************************************************************

        '
        '
        verification_repertoire_tmp_cree()

        ' Collects running copies of this program. The first query is by the current process name
        ' and normally includes this process itself, which is why the test below needs more than
        ' one entry. The Mono part reads each mono-sgen process's NUL-separated /proc command line
        ' and keeps those with an argument whose file name, without extension, equals that name;
        ' on Windows the mono-sgen query normally finds nothing.
        Dim processes() As Process

        '
        ' On recherche si une instance de quavelia.exe est déjà lancée
        '
        processes = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)
        ' Under Mono the other copies are listed as mono-sgen: those whose command line runs this program count too.
        processes = processes.Concat(Process.GetProcessesByName("mono-sgen").Where(
            Function(p) File.ReadAllText("/proc/" & p.Id & "/cmdline").Split(ChrW(0)).Any(
                Function(a) Path.GetFileNameWithoutExtension(a) = Process.GetCurrentProcess.ProcessName))).ToArray()

        '
        ' Si une instance existe alors envoi de $Command() dans le pipe
        '
        If processes.Length > 1 Then
            ' Another copy already runs: this one only passes its command line through the pipe
            ' and exits with code 0.
            envoi_vers_pipe(ligne_de_commande)
            System.Environment.Exit(0)
        End If

        ' ********************************************************************************************************************************
        ' On charge la class TORLAVO_PIPE
        ' ********************************************************************************************************************************
        '
        TORLAVO_PIPE.load(Me.TORLAVO_PIPE_ADDRESS)

        ' ********************************************************************************************************************************
        '
        ' Polling pour surveillance des fichiers téléchargés
        '
        Dim myTimer As New Timers.Timer(1000)
        ' System.Timers.Timer raises Elapsed on a thread-pool thread every 1000 ms, so
        ' scanner_modification_fichiers_tick runs off the UI thread; setting Enabled to True below
        ' is what starts it.
        AddHandler myTimer.Elapsed, AddressOf Me.scanner_modification_fichiers_tick
        '
        myTimer.Enabled = True

        ' ********************************************************************************************************************************
        ' Ajout de l'icone dans la barre de notification, avec menu contextuel
        '
        TorlavoGlobals.Notification_Icone = New System.Windows.Forms.NotifyIcon
        TorlavoGlobals.Notification_Icone.Visible = True
        '
        TorlavoGlobals.Notification_IconeContextMenu = New System.Windows.Forms.ContextMenu
        TorlavoGlobals.Notification_IconeMenuItem_Ouvrir = New System.Windows.Forms.MenuItem
        ' Each AddRange appends one item, placing Ouvrir first and Fermer second, in line with the
        ' Index values 0 and 1 set on them.
        TorlavoGlobals.Notification_IconeContextMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {TorlavoGlobals.Notification_IconeMenuItem_Ouvrir})
        '
        TorlavoGlobals.Notification_IconeMenuItem_Ouvrir.Index = 0
        TorlavoGlobals.Notification_IconeMenuItem_Ouvrir.Text = "Voir documents ouverts"

        TorlavoGlobals.Notification_IconeMenuItem_Fermer = New System.Windows.Forms.MenuItem
        TorlavoGlobals.Notification_IconeContextMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {TorlavoGlobals.Notification_IconeMenuItem_Fermer})
        TorlavoGlobals.Notification_IconeMenuItem_Fermer.Index = 1
        TorlavoGlobals.Notification_IconeMenuItem_Fermer.Text = "Quitter TORLAVO WebDAV"

        '
        TorlavoGlobals.Notification_Icone.ContextMenu = TorlavoGlobals.Notification_IconeContextMenu
        AddHandler TorlavoGlobals.Notification_IconeMenuItem_Fermer.Click, AddressOf Notification_IconeFermer
        AddHandler TorlavoGlobals.Notification_IconeMenuItem_Ouvrir.Click, AddressOf Notification_IconeOuvrir
        ' Double-clicking the tray icon does the same as the Voir documents ouverts item: it
        ' toggles the frame_gui window.
        AddHandler TorlavoGlobals.Notification_Icone.DoubleClick, AddressOf Notification_IconeOuvrir
        '
        TorlavoMessageBox.ShowBulle("Démarrage", "TORLAVO WebDAV", System.Windows.Forms.ToolTipIcon.Info, 100)

        ' ********************************************************************************************************************************
        ' Ajout dans le pipe
        '
        envoi_vers_pipe(ligne_de_commande)

    End Sub

    ' --------------------------------------------------------------------------------------------------------------------------------
    ' Vérification si maj de l'application
    '
    Private Sub verifier_maj_app()
        ' Exceptions raised here are ignored and startup goes on with the installed version; a
        ' network failure inside Download, however, shows the connection error and ends the
        ' process before reaching this Catch.
        Try
            ' Vérification du md5
            ' --------------------------------------------------------------
            Dim cle_md5_local = TORLAVO_CRYPTO.encrypt_f_md5(application_repertoire & application_nom).ToLower
            ' Called with only a URL, Download has no worker arguments and no destination, so it
            ' returns the reply as text. A reply without a positive Content-Length comes back as
            ' "", which differs from any non-empty local hash and so leads to the update prompt.
            ' Both values are lower-cased, so hex case does not matter.
            Dim cle_md5_serveur = Download(, , "http://" & Me.SERVEUR_TORLAVO & "/md5.php?fichier=" & Me.SERVEUR_EXE).ToLower
            ' --------------------------------------------------------------
            If cle_md5_local <> cle_md5_serveur Then
                ' Only OK starts the update; Cancel keeps the current version running, and since
                ' the mismatch remains, the question comes back at the next start.
                If TorlavoMessageBox.Show("Une mise à jour de TORLAVO WebDAV est disponible." & vbCrLf & "Souhaitez-vous l'installer ?" & vbCrLf & vbCrLf & "( Relancez les documents ouverts depuis TorlavoWeb après la mise à jour)", "TORLAVO WebDAV - Mise à jour", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.OK Then
                    ' ProcessStart does not wait; the updater receives -update followed by the
                    ' full download URL of the application, and this process exits right after
                    ' launching it.
                    ProcessStart(application_repertoire & "quavelia_updater.exe", False, "-update " & "http://" & Me.SERVEUR_TORLAVO & Me.SERVEUR_EXE)
                    Environment.Exit(0)
                End If
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Brings quavelia_updater.exe in line with the server copy. On a hash mismatch every running
    ''' process named quavelia_updater is killed before the local file is removed, then the new file
    ''' is downloaded through the worker while the progress form is shown; when the hashes match
    ''' nothing happens.
    ''' </summary>
    Private Sub verifier_maj_updater()

        Try
            Dim updater_file As String = application_repertoire & "quavelia_updater.exe"
            Dim cle_md5_local = TORLAVO_CRYPTO.encrypt_f_md5(updater_file).ToLower
            Dim cle_md5_serveur = Download(, , "http://" & Me.SERVEUR_TORLAVO & "/md5.php?fichier=" & Me.SERVEUR_EXE_UPDATER).ToLower
            ' --------------------------------------------------------------
            If cle_md5_local <> cle_md5_serveur Then

                ' The name test is case-insensitive and covers every process GetProcesses returns
                ' under that name.
                For Each p As Process In Process.GetProcesses
                    If p.ProcessName.ToLower = "quavelia_updater" Then
                        p.Kill()
                    End If
                Next

                'Supprimer ancien installateur
                If File.Exists(updater_file) = True Then
                    File.Delete(updater_file)
                End If

                Me.Show()
                ' The worker runs Download as its DoWork handler with {URL, destination}.
                ' RunWorkerAsync throws if the worker is still busy, so both callers in this class
                ' wait for IsBusy to clear before going on. The DoEvents loop keeps messages
                ' flowing, which Download needs because its Me.Invoke calls block the worker until
                ' the UI thread handles them.
                BackgroundWorker_Download.RunWorkerAsync(New String() {"http://" & Me.SERVEUR_TORLAVO & SERVEUR_EXE_UPDATER, updater_file})
                While BackgroundWorker_Download.IsBusy
                    Application.DoEvents()
                End While
                Me.Hide()


            End If
        Catch ex As Exception
            ' Unlike verifier_maj_app, errors here, including a failed Kill or Delete, are shown
            ' as raw exception text and startup continues.
            MsgBox(ex.ToString)
        End Try

    End Sub

    ' --------------------------------------------------------------------------------------------------------------------------------
    ' Ouverture nouveau fichier
    '
    Public Sub ouverture_nouveau_fichier(ByVal cryptedtext As String)


        ' Turns one encrypted command into an open document: decrypt, split, check the paths,
        ' download into temp\<session>\<name>, open it and register it for change tracking. Any
        ' exception is caught at the end and reported with the directory-creation message, and the
        ' process keeps running.
        Try
            Me.ligne_de_commande = TORLAVO_CRYPTO.decrypt_rijndael(cryptedtext, "<PIPE_KEY>")
            Me.ligne_de_commande = Regex.Match(Me.ligne_de_commande, "^torlavo.webedition://(.+)").Groups(1).Value

            ' --------------------------------------------------------------
            Dim t(5) As Object
            ' Split replaces the six-slot array with one sized by the input, in the order server
            ' URL, session id, file id, file name and an optional fifth field. Example:
            ' a#s1#42#Rapport%20final.odt gives server a, session s1, file id 42 and name Rapport
            ' final.odt. Fewer than four fields make t(3) throw, which the Catch reports.
            t = Split(Me.ligne_de_commande, "#")
            ' --------------------------------------------------------------
            Dim sFichierTemp As String
            ' --------------------------------------------------------------
            Dim clef As String
            Dim url As String
            Dim url_serveur As String
            Dim id_fichier As String
            Dim id_session As String
            Dim extra As String = ""
            Dim nom_fichier As String
            ' --------------------------------------------------------------
            url_serveur = t(0)
            id_session = t(1)
            id_fichier = t(2)
            ' Runs after the split on #, so a %23 in the name becomes a literal # without adding a
            ' field; %5C and %2F can also turn into path separators here, which is why both
            ' containment tests below are needed.
            nom_fichier = filtrer_caractere_illisibles(t(3))
            If t.Length > 4 Then extra = t(4)
            ' --------------------------------------------------------------
            If id_session = "" Then
                End
            End If

            ' An empty session id has already ended the whole process through End above. Both the
            ' session folder and the file must resolve inside their parent folder. Example: name
            ' ..\x.odt resolves to temp\x.odt, which does not start with temp\s1\, so the download
            ' is refused with the generic error and the method returns without ending the program.
            If Not chemin_dans_repertoire(application_repertoire_temp & id_session, application_repertoire_temp) _
               OrElse Not chemin_dans_repertoire(application_repertoire_temp & id_session & "\" & nom_fichier, application_repertoire_temp & id_session) Then
                TorlavoMessageBox.Show("Le fichier n'a pas pu être téléchargé", "Erreur", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            'Efface le fichier dans tmp
            If System.IO.File.Exists(application_repertoire_temp & id_session & "\" & nom_fichier) Then
                ' An earlier copy of the same document is deleted before downloading; if another
                ' program still holds it open, Delete throws and the Catch reports it.
                System.IO.File.Delete(application_repertoire_temp & id_session & "\" & nom_fichier)
            End If

            'Créer le répertoire de sauvegarde basé sur $session_id
            If Not System.IO.Directory.Exists(application_repertoire_temp & id_session) Then
                System.IO.Directory.CreateDirectory(application_repertoire_temp & id_session)
            End If

            ' --------------------------------------------------------------
            ' Génère id_fichier dynamiquement
            clef = id_session & Date.Now.ToString("MM") & "<KEY_SALT>"
            ' Envoi de la clé + md5
            clef = TORLAVO_CRYPTO.encrypt_md5(clef).ToUpper
            ' --------------------------------------------------------------

            url = url_serveur & "/acces_torlavo/edition_web_tr.php?type=T&id_fichier=" & id_fichier & "&clef=" & clef
            ' The server access key is the upper-case encrypt_md5 digest of the session id, the
            ' current two-digit month and a fixed salt, so it depends on the month of opening; it
            ' is also stored in the documents entry, from which Upload derives its own time-based
            ' key. The local path built here is both the download target and the key of that
            ' entry.
            sFichierTemp = application_repertoire_temp & id_session & "\" & nom_fichier


            ' --------------------------------------------------------------
            Me.Show()
            ' Download writes the body to sFichierTemp, then reads the file back as text into
            ' HTTP_RESPONSE; the Function's return value is discarded when it runs in the worker,
            ' so HTTP_RESPONSE is how the result comes back.
            BackgroundWorker_Download.RunWorkerAsync(New String() {url, sFichierTemp})
            While BackgroundWorker_Download.IsBusy
                Application.DoEvents()
            End While
            Me.Hide()

            ' The server reports refusal in the body: ERREUR in upper case anywhere in the
            ' downloaded content, read as text, shows the error and ends the process. A reply
            ' without a positive Content-Length returns before HTTP_RESPONSE is set, so the test
            ' then sees whatever an earlier call stored.
            If Regex.Match(Me.HTTP_RESPONSE, "ERREUR").Success Then
                TorlavoMessageBox.Show("Le fichier n'a pas pu être téléchargé", "Erreur", MessageBoxButtons.OK, MessageBoxIcon.Error)
                System.Environment.Exit(0)
            End If
            ' ProcessStart does not wait for the opened program, so the modification time read
            ' just below is the one the download left, and it becomes the baseline the timer
            ' compares against.
            ProcessStart(sFichierTemp, True, "")

            ' --------------------------------------------------------------
            Dim lFILE As FileInfo = New FileInfo(sFichierTemp)
            Dim nFILE As [Long] = lFILE.Length
            ' Stored as text and compared as text on every tick, so any change in the formatted
            ' last-write time counts as a modification.
            Dim sFICHIER_MODIF As String = FileDateTime(sFichierTemp).ToString
            Dim FICHIER_statut As String = "ouvert"
            ' Entry layout used by the timer: 0 server URL, 1 local path, 2 last seen modification
            ' time, 3 clef, 4 file id, 5 file name, 6 status, 7 time of that status. Assigning by
            ' key replaces any existing entry for the same path, so reopening a document resets
            ' its tracking.
            Dim FICHIER_DATE_OUVERTURE As String = Date.Now.ToString("dd MMMM yyyy HH:mm:ss")
            '
            TorlavoGlobals.documents(sFichierTemp) = New String() {url_serveur, sFichierTemp, sFICHIER_MODIF, clef, id_fichier, nom_fichier, FICHIER_statut, FICHIER_DATE_OUVERTURE}
            '
            If TorlavoGlobals.frame_gui.Visible And Not TorlavoGlobals.frame_gui.BackgroundWorker_actualiser_liste.IsBusy Then
                ' frame_gui's list is refreshed only when the window is visible and its refresh
                ' worker is idle.
                TorlavoGlobals.frame_gui.BackgroundWorker_actualiser_liste.RunWorkerAsync()
            End If

        Catch ex As Exception
            ' Malformed commands and failed file operations in this method all land here.
            Me.afficher_erreur("creation_repertoire", ex)
        End Try

    End Sub

    ' --------------------------------------------------------------------------------------------------------------------------------
    ' Vérifie qu'un chemin se trouve à l'intérieur d'un répertoire
    '
    Private Function chemin_dans_repertoire(ByVal chemin As String, ByVal repertoire As String) As Boolean
        ' Both paths go through GetFullPath, which resolves . and .. segments, and the base gets
        ' exactly one trailing separator so that temp\ab does not count as inside temp\a. Example:
        ' base temp\s1 becomes temp\s1\, and temp\s1\..\x resolves to temp\x, which fails the
        ' prefix test. Case is ignored in the comparison.
        Dim base As String = Path.GetFullPath(repertoire).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        Return Path.GetFullPath(chemin).StartsWith(base, StringComparison.OrdinalIgnoreCase)
    End Function

    ' --------------------------------------------------------------------------------------------------------------------------------
    ' Ecoute les modifications des fichiers téléchargés pour en effectuer le retour sur serveur
    '
    Private Sub scanner_modification_fichiers_tick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Timer handler: walks documents in key order and, for each entry whose file time text
        ' differs from slot 2, uploads the file and records the result in slots 6 and 7.
        Try
            ' --------------------------------------------------------------------------------------------------------------------------------
            Dim enumerator As IDictionaryEnumerator = TorlavoGlobals.documents.GetEnumerator()
            Dim i As Object
            '
            While enumerator.MoveNext()
                ' i is late-bound as Object, so i.Value(n) indexes the stored String array at run
                ' time, and the assignment to i.Value(2) below writes into that same array.
                i = enumerator.Current

                Dim FICHIER_URL_SERVEUR As Object = i.Value(0)
                Dim FICHIER_ADRESSE As Object = i.Value(1)
                Dim FICHIER_DATE_OLD As Object = i.Value(2)
                Dim FICHIER_HASH As Object = i.Value(3)
                Dim FICHIER_ID As Object = i.Value(4)
                '
                Dim http_post_answer As String
                Dim FICHIER_DATE As String

                ' A file deleted locally loses its entry. The method then leaves at once, because
                ' a SortedList enumerator throws once the list has changed; entries after this one
                ' are checked on the next tick.
                If Not System.IO.File.Exists(FICHIER_ADRESSE) Then
                    TorlavoGlobals.documents.Remove(i.Key)
                    Exit Sub
                End If

                FICHIER_DATE = FileDateTime(FICHIER_ADRESSE).ToString

                If FICHIER_DATE_OLD <> FICHIER_DATE Then
                    ' Slot 2 is updated before uploading, so a refused or failed upload is not
                    ' retried on later ticks unless the file changes again.
                    i.Value(2) = FICHIER_DATE
                    http_post_answer = Me.Upload(FICHIER_URL_SERVEUR & "/acces_torlavo/edition_web_tr.php", FICHIER_ADRESSE, FICHIER_HASH, FICHIER_ID)

                    ' The reply is judged only by whether ERREUR appears anywhere in the text
                    ' returned by Upload.
                    If Not Regex.Match(http_post_answer, "ERREUR").Success Then
                        ' FICHIER_ADRESSE equals the key of the current entry, so these lookups
                        ' reach the same array as i.Value; the status values come from
                        ' TorlavoGlobals.
                        TorlavoGlobals.documents.Item(FICHIER_ADRESSE)(6) = TorlavoGlobals.document_envoye
                        TorlavoGlobals.documents.Item(FICHIER_ADRESSE)(7) = Date.Now.ToString("dd MMMM yyyy HH:mm:ss")
                        '
                        TorlavoMessageBox.ShowBulle("Envoi de " & ControlChars.Quote & Path.GetFileName(FICHIER_ADRESSE) & ControlChars.Quote & " terminé", "TORLAVO WebDAV", System.Windows.Forms.ToolTipIcon.Info, 3000)
                    Else
                        TorlavoGlobals.documents.Item(FICHIER_ADRESSE)(6) = TorlavoGlobals.document_erreur
                        TorlavoGlobals.documents.Item(FICHIER_ADRESSE)(7) = Date.Now.ToString("dd MMMM yyyy HH:mm:ss")
                        '
                        TorlavoMessageBox.ShowBulle("ERREUR : Envoi de " & Path.GetFileName(FICHIER_ADRESSE) & " refusé", "TORLAVO WebDAV", System.Windows.Forms.ToolTipIcon.Error, 3000)
                    End If
                    '
                    If TorlavoGlobals.frame_gui.Visible And Not TorlavoGlobals.frame_gui.BackgroundWorker_actualiser_liste.IsBusy Then
                        ' Same visibility and idle test as in ouverture_nouveau_fichier before
                        ' asking frame_gui to refresh.
                        TorlavoGlobals.frame_gui.BackgroundWorker_actualiser_liste.RunWorkerAsync()
                    End If
                End If

            End While 'IEnumerator
            ' --------------------------------------------------------------------------------------------------------------------------------


        Catch e4 As Exception
            ' Any exception, including one from the enumerator or from a late-bound access, is
            ' shown raw from the timer thread; the timer keeps firing afterwards.
            MsgBox(e4.ToString)
        End Try

    End Sub

    ' --------------------------------------------------------------------------------------------------------------------------------
    ' SendData
    '
    Private Function Upload(ByVal URL As String, ByVal FICHIER As String, ByVal clef As String, ByVal id As String)

        ' ********************************************************************************************************************************
        ' First we must create a boundary to use as a separator between the post elements
        ' And also a 'blank' line we will be using frequently
        ' ********************************************************************************************************************************
        Dim request As HttpWebRequest = System.Net.HttpWebRequest.Create(URL)
        ' ********************************************************************************************************************************
        Dim postData As Byte()           'The opening boundary, as bytes
        Dim postHeader As Byte()           'The header of the file part
        Dim BinaryData As Byte()           'The bytes of each post value
        Dim BytesRead As Integer            'This will be used to track the bytes we read from a file stream
        Dim boundary As String            'Our boundarystring
        Dim boundary_with_dashes As Byte()   'The closing boundary, as bytes
        ' Chooses between sending the raw file and a gzip stream of it, and also sets the
        ' gzdeflate field that tells the server which; the Try sets it to False.
        Dim de_compresse_hash As Boolean

        ' ********************************************************************************************************************************
        Dim elements_de_post() As Array
        '
        Dim pass_hash_crypt_param1 As String
        Dim pass_hash_crypt_param2 As String
        Dim pass_hash_crypt As String
        Dim maintenant As Date
        Dim mois As String
        Dim horodatage As String
        '
        Dim newline As String
        Dim seconds As Random
        Dim postString As String
        Dim postStringFichier As String
        Dim content As String
        Dim contentHead As String

        ' Sends the file as multipart/form-data in two stages: the text fields and the file part's
        ' header are built in a MemoryStream so their size is known, then the file is copied in 4
        ' KB chunks straight into the request. Content-Length is set beforehand as header bytes
        ' plus file bytes plus the closing marker. HttpWebRequest.Create runs before this Try, so
        ' a malformed URL throws to the caller instead of being reported here.
        Try

            ' ********************************************************************************************************************************
            '
            ' ********************************************************************************************************************************
            de_compresse_hash = False
            newline = Environment.NewLine
            seconds = New Random()
            boundary = ""
            ' Text-field template: {0} is the field name, {1} a newline and {2} the value, giving
            ' a header line, a blank line, the value and a newline. Example: field type with value
            ' UPL yields Content-Disposition: form-data; name="type", an empty line, then UPL.
            contentHead = "Content-Disposition: form-data; name=""{0}""{1}{1}{2}{1}"
            ' File-part template: the local path passed as {0} fills both name and filename,
            ' followed by Content-Type and Content-Transfer-Encoding lines and the blank line
            ' after which the raw bytes begin.
            content = "Content-Disposition: form-data; name=""{0}""; filename=""{0}""{1}Content-Type: {2}{1}Content-Transfer-Encoding: {3}{1}{1}"
            postString = ""
            postStringFichier = ""
            ' Six slots, indices 0 to 5, one per text field filled below.
            ReDim elements_de_post(5)

            '
            ' Construction des éléments à passer en POST
            Dim fichier_nom As String = IO.Path.GetFileName(FICHIER)
            Dim fichier_lfile As FileInfo = New FileInfo(FICHIER)
            Dim fichier_taille As Long = fichier_lfile.Length
            Dim fichier_hash As String = TORLAVO_CRYPTO.encrypt_f_sha1(FICHIER).ToLower
            Dim actualbodylength_after_deflate As Long = 0

            ' ********************************************************************************************************************************
            ' On construit les séparateurs
            boundary = "---------------------------" & Date.Now.Ticks.ToString("x")
            ' Every part starts with -- and the boundary on its own line; the closing marker
            ' begins with a newline that ends the file bytes and adds -- after the boundary. The
            ' boundary is the current tick count in hex, so it changes with each upload.
            postData = Encoding.ASCII.GetBytes("--" & boundary & newline)
            boundary_with_dashes = Encoding.ASCII.GetBytes(newline & "--" & boundary & "--" & newline)

            ' ********************************************************************************************************************************
            ' On encrypte la clef
            maintenant = Date.Now
            mois = maintenant.ToString("MM")
            ' Format HH-dd-MM-yyyy, so this part of the key changes every hour.
            horodatage = maintenant.ToString("HH-dd-MM-yyyy")

            pass_hash_crypt_param1 = TORLAVO_CRYPTO.encrypt_sha1(clef & "<UPLOAD_SALT_1>" & mois).ToUpper
            pass_hash_crypt_param2 = TORLAVO_CRYPTO.encrypt_sha1("<UPLOAD_SALT_2>" & horodatage)
            ' cleffichier2 is param1 (the upper-case encrypt_sha1 of clef, a fixed salt and the
            ' month) encrypted with encrypt_rijndael under param2 (the encrypt_sha1 of another
            ' fixed salt and the hour stamp), so the value sent for one document changes each
            ' hour.
            pass_hash_crypt = TORLAVO_CRYPTO.encrypt_rijndael(pass_hash_crypt_param1, pass_hash_crypt_param2)

            ' ********************************************************************************************************************************
            ' On charge le tableau de POST
            elements_de_post(0) = New String() {"nomfichier", fichier_nom}
            elements_de_post(1) = New String() {"type", "UPL"}
            elements_de_post(2) = New String() {"id_fichier", id}
            elements_de_post(3) = New String() {"cleffichier2", pass_hash_crypt}
            ' IIf evaluates both arrays and returns Object; the 0 or 1 becomes "0" or "1" when
            ' String.Format writes the part.
            elements_de_post(4) = IIf(de_compresse_hash = False, New Object() {"gzdeflate", 0}, New Object() {"gzdeflate", 1})
            elements_de_post(5) = New String() {"hash", fichier_hash}
            ' ********************************************************************************************************************************

            ' ********************************************************************************************************************************
            ' We assign the correct ContentType for a form that sends an attachment
            request.ContentType = "multipart/form-data; boundary=" & _
            boundary
            ' ********************************************************************************************************************************
            ' We set the request type to POST. This is essential to send data
            request.Method = "POST"
            request.UserAgent = "Mozilla/5.0 (Windows; U; Windows NT 5.1; fr; rv:1.8.1) Gecko/20061010 Firefox/2.0 TorlavoPost/2.0"
            request.Accept = "text/html,application/xhtml+xml,application/xml;q=0.9,*/*;q=0.8"
            request.Headers.Add("Accept-Charset: ISO-8859-1,utf-8;q=0.7,*;q=0.7")
            request.Headers.Add("Accept-Language: en-us, en;q=0.50")
            ' KeepAlive False opens a fresh connection per upload; with Expect100Continue off, a
            ' process-wide ServicePointManager setting that also affects later requests, the body
            ' follows the headers without waiting for a 100 reply. Timeout is infinite for getting
            ' the stream and the response, while each read or write may take up to 30 s.
            request.KeepAlive = False
            request.Timeout = System.Threading.Timeout.Infinite
            request.ReadWriteTimeout = 30000

            System.Net.ServicePointManager.Expect100Continue = False

            ' ********************************************************************************************************************************
            ' We now create the postData, we will use a memory stream for that
            ' We must write the beginning boundary to it first
            ' ------------------------------------------------------------------------
            ' Write the content of post headers to Stream
            Dim memStream As New System.IO.MemoryStream
            ' ------------------------------------------------------------------------
            For Each appel_de_post As Array In elements_de_post

                ' For each field: the opening boundary in ASCII, then its header and value in
                ' UTF-8.
                memStream.Write(postData, 0, postData.Length)
                postString = String.Format(contentHead, appel_de_post(0), newline, appel_de_post(1))
                BinaryData = Encoding.UTF8.GetBytes(postString)
                memStream.Write(BinaryData, 0, BinaryData.Length)
                '
            Next appel_de_post
            ' ------------------------------------------------------------------------
            memStream.Write(postData, 0, postData.Length)

            ' We write the proper content type with the file name
            postStringFichier = String.Format(content, FICHIER, newline, "application/octet-stream", "binary")
            ' After the last field one more opening boundary starts the file part; this header
            ' ends with the blank line that precedes the file bytes, and its length is counted in
            ' actualbodylength just below.
            postHeader = Encoding.UTF8.GetBytes(postStringFichier)
            memStream.Write(postHeader, 0, postHeader.Length)

            ' We store the length of the current MemoryStream so we can set the 
            ' Content-Length header of the request correctly. This avoids the problem of 
            ' timeouts for large uploads on slow connections.

            Dim actualbodylength As [Long] = memStream.Length

            ' ********************************************************************************************************************************
            ' We can now open the file that we want to send and add every byte to the postdata array
            ' We start by creating a file handle for our file
            Dim fs As Stream

            ' Both branches leave fs at the start of the bytes to send and
            ' actualbodylength_after_deflate equal to how many there are, since ContentLength must
            ' match the bytes actually written.
            If de_compresse_hash = True Then

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                Dim infile As New FileStream(FICHIER, FileMode.Open, FileAccess.Read, System.IO.FileShare.ReadWrite)

                ' Read the bytes to be compressed from the input file.
                Dim inputbytes(CInt(infile.Length)) As Byte
                infile.Read(inputbytes, 0, CInt(infile.Length))

                ' Deflate the input.
                fs = deflate(inputbytes)

                actualbodylength_after_deflate = fs.Length
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Else

                ' FileShare.ReadWrite lets the file be read while the editing program still has it
                ' open for writing.
                fs = New FileStream(FICHIER, FileMode.Open, FileAccess.Read, System.IO.FileShare.ReadWrite) ' OK=FileAccess.Read, FileMode.Open KO=FileMode.Create
                Dim fichier_info_taille As New FileInfo(FICHIER)
                actualbodylength_after_deflate = fichier_info_taille.Length

            End If
            ' ********************************************************************************************************************************
            ' Now we add the length of the filestream to our variable that holds the length of the complete stream
            actualbodylength = actualbodylength + actualbodylength_after_deflate
            ' ------------------------------------------------------------------------
            ' Now we add the length of the closing boundary
            actualbodylength = actualbodylength + boundary_with_dashes.Length
            ' ------------------------------------------------------------------------
            request.ContentLength = actualbodylength
            ' ********************************************************************************************************************************
            ' We can now create a new stream to overwrite the standard stream of the request.
            Dim newStream As Stream = request.GetRequestStream()

            ' Write the content of post headers to Stream
            Dim data As Byte() = memStream.ToArray()
            ' Example: headers of 900 bytes, a 10,000-byte file and a 50-byte closing marker give
            ' ContentLength 10,950; the header bytes are written here and the loop below supplies
            ' the file bytes.
            newStream.Write(data, 0, data.Length)

            ' Byte(4096) declares 4097 bytes in VB, and each Read asks for the whole array length.
            Dim CMDpipe As Byte() = New Byte(4096) {}    'This will be the buffer to hold our stream
            ' ********************************************************************************************************************************
            ' Then we create a loop to start transferring data from our file stream to our post stream
            While (True)
                ' We first read the from the file stream into the buffer
                BytesRead = fs.Read(CMDpipe, 0, CMDpipe.Length)     'The integer BytesRead holds the number of bytes read
                ' Then we check if we actually read something. If we read 0 bytes we are done reading and we can exit the loop
                If (BytesRead = 0) Then
                    ' Read returns 0 only at the end of the file stream.
                    Exit While
                End If
                ' Then write all the data we have read from the file stream to the request stream to send it
                newStream.Write(CMDpipe, 0, BytesRead)
            End While

            ' When the entire file has been included in the postdata we can close off the post with an end boundary
            newStream.Write(boundary_with_dashes, 0, boundary_with_dashes.Length)

            ' ********************************************************************************************************************************
            ' Close connections
            ' Close the filestream
            fs.Close()
            ' Close the myReqStream
            newStream.Close()

            ' ********************************************************************************************************************************
            ' We can now get our response

            Dim lResponse As HttpWebResponse = request.GetResponse()    'Get the response
            ' The whole reply is read as text for the caller to search for ERREUR.
            Dim lStream As Stream = lResponse.GetResponseStream()         'Get the response stream

            ' ********************************************************************************************************************************
            ' We can now read from the stream with a StreamReaderclass
            Dim lReader As String = New StreamReader(lStream).ReadToEnd()
            ' ********************************************************************************************************************************
            ' Close the lstream
            lStream.Close()
            ' Abort the request to free some resources
            request.Abort()
            ' set our objects to nothing to clean up memory
            request = Nothing
            lResponse = Nothing

            Return lReader

        Catch ex As Exception

            ' On any failure after the request is created, the connection message is shown and
            ' logged, the request aborted and "" returned by the Return after End Try.
            afficher_erreur("connexion", ex)
            request.Abort()
            request = Nothing

        End Try

        Return ""

    End Function

    ' --------------------------------------------------------------------------------------------------------------------------------
    ' LireFichier()
    '
    Private Function LireFichier(ByVal fichier As String)

        ' Returns only the first line of the file; a missing or unreadable file gives "", while an
        ' empty file gives Nothing from ReadLine.
        Try
            Dim objFICHIER As New StreamReader(fichier)
            Dim nFichier As String
            '-- FileRead() = Ligne de lecture
            nFichier = objFICHIER.ReadLine
            '-- on ferme le fichier
            objFICHIER.Close()
            '-- du contenu présent
            Return nFichier

        Catch
            Return ""
        End Try

    End Function

    ' --------------------------------------------------------------------------------------------------------------------------------
    ' Download
    '
    Public Function Download(Optional ByVal sender As Object = Nothing, Optional ByVal e As System.ComponentModel.DoWorkEventArgs = Nothing, Optional ByVal URL As String = "", Optional ByVal DEST As String = "") Handles BackgroundWorker_Download.DoWork

        ' Serves two callers. As BackgroundWorker_Download's DoWork it runs on a worker thread,
        ' takes URL and destination from e.Argument, writes the body to the file and reports
        ' progress through Me.Invoke; called directly with only a URL it returns the body as text.
        ' Either way the body's text also goes into HTTP_RESPONSE, except when the reply has no
        ' positive Content-Length. Any exception ends the whole process.
        Dim FILE_NAME As String
        '
        Dim ThreadStats As New Stats(AddressOf Me.ThreadStats)
        Dim ThreadFrame As New Frame(AddressOf Me.ThreadFrame)
        '
        Dim lastingtime As Double
        Dim contentlength As Long
        Dim readerlength As Long
        Dim funcount As Integer
        Dim readerpercent As Short
        Dim readloop As Integer
        '
        Dim dlreq As HttpWebRequest
        Dim dlres As HttpWebResponse
        '
        If Not e Is Nothing Then
            URL = e.Argument(0)
            DEST = e.Argument(1)
            FILE_NAME = IO.Path.GetFileName(DEST)
            ' Invoke blocks this worker thread until the UI thread runs ThreadFrame, which is why
            ' callers keep calling DoEvents while the worker is busy.
            Me.Invoke(ThreadFrame, True, FILE_NAME)
        Else
            FILE_NAME = IO.Path.GetFileName(DEST)
        End If

        Try

            Dim downspeed As New System.Diagnostics.Stopwatch
            readerlength = 0
            Dim speedbytespers As Long = 0
            readloop = 0
            lastingtime = -1

            ' Get the response
            ' ********************************************************************************************************************************
            dlreq = WebRequest.Create(URL)
            ' Speed sampling window in milliseconds: a new speed value is computed at most once
            ' per second.
            funcount = 1000
            ' ********************************************************************************************************************************
            ' Configuration
            dlreq.Method = "GET"
            dlreq.UserAgent = "Mozilla/5.0 (Windows; U; Windows NT 5.1; fr; rv:1.8.1) Gecko/20061010 Firefox/2.0 TorlavoPost/2.0"
            dlreq.Accept = "*/*"
            ' Twenty seconds each for getting the response and for every read, unlike Upload's
            ' infinite request timeout.
            dlreq.Timeout = 20000
            dlreq.ReadWriteTimeout = 20000
            ' ********************************************************************************************************************************
            ' Execution
            dlres = dlreq.GetResponse
            contentlength = dlres.ContentLength
            '
            ' ********************************************************************************************************************************
            ' if the file is empty
            If contentlength <= 0 Then
                ' Closed, else under Mono the connection stays taken and the third request to the host waits.
                dlres.Close()
                ' ContentLength is -1 when the server sends no length, so such replies, like empty
                ' ones, return "" without touching DEST or HTTP_RESPONSE.
                Return ""
            End If
            ' ********************************************************************************************************************************
            If DEST = "" Then

                ' Text mode: the body is decoded by StreamReader, UTF-8 unless a byte order mark
                ' says otherwise, kept in HTTP_RESPONSE and returned.
                Dim stream_network As Stream
                stream_network = dlres.GetResponseStream()
                HTTP_RESPONSE = New StreamReader(stream_network).ReadToEnd()
                dlres.Close()
                Return HTTP_RESPONSE

            End If

            ' FileMode.Create truncates any file already at DEST.
            Dim fs As New FileStream(DEST, FileMode.Create)
            Dim autochecklastread As Integer = 0

            '
            downspeed.Start()
            While True

                Dim CMDpipe(4096) As Byte
                ' Reads at most 4096 bytes per pass; a return of 0 marks the end, and that empty
                ' pass still goes through one last speed sample and stats update before the loop
                ' exits.
                Dim istreamreadbytes As Integer = dlres.GetResponseStream.Read(CMDpipe, 0, 4096)
                fs.Write(CMDpipe, 0, istreamreadbytes)
                '
                readerlength += istreamreadbytes
                speedbytespers += istreamreadbytes
                '
                Try
                    ' Percentage of Content-Length received; contentlength is positive here, and
                    ' the Double result is rounded into a Short. Example: 3,000 of 12,000 bytes
                    ' gives 25.
                    readerpercent = (CLng(readerlength) * 100 / CLng(contentlength))
                Catch
                    readerpercent = 0
                End Try
                ' For an Integer, = Nothing is the same as = 0. A new sample is taken once
                ' funcount ms have passed since the last one, or at the end of the stream.
                If downspeed.ElapsedMilliseconds >= (autochecklastread + funcount) Or istreamreadbytes = Nothing Then
                    If istreamreadbytes <> Nothing Then
                        Try
                            ' Full window: the bytes counted since the last sample divided by one
                            ' second. Example: 250,000 bytes give 250,000 bytes/s, which
                            ' ThreadStats shows as 244 Ko/s.
                            lastingtime = speedbytespers / (funcount / 1000)
                        Catch
                            lastingtime = 0
                        End Try
                    Else
                        Try
                            ' End of stream: the bytes since the last sample are divided by the
                            ' seconds actually elapsed, which can be less than one.
                            lastingtime = speedbytespers / ((downspeed.ElapsedMilliseconds - autochecklastread) / 1000)
                        Catch
                            lastingtime = 0
                        End Try
                    End If
                    autochecklastread = downspeed.ElapsedMilliseconds
                    speedbytespers = 0
                End If

                ' Called for every chunk, not only on samples; lastingtime stays -1 until the
                ' first sample, which ThreadStats shows as --- and uses to skip the time estimate.
                Me.Invoke(ThreadStats, contentlength, readerlength, readerpercent, lastingtime, FILE_NAME)

                If istreamreadbytes = Nothing Then
                    Exit While
                End If

            End While
            downspeed.Stop()
            downspeed.Reset()
            '
            fs.Flush()
            ' The finished file is rewound and read back whole as text, so the worker case can be
            ' tested for ERREUR like a text reply.
            fs.Position = 0
            Dim reader_from_file_fs = New StreamReader(fs).ReadToEnd
            fs.Close()
            '
            dlres.GetResponseStream().Close()
            ' --------------------------------------------------------------
            ' Boucle d'attente pour fermeture backgroudworker
            For readloop = 0 To 2 Step 1
                ' Three pauses of 500 ms, about 1.5 s in all, before the end is signalled.
                Thread.Sleep(500)
                Application.DoEvents()
            Next
            ' --------------------------------------------------------------
            If Not e Is Nothing Then
                Me.Invoke(ThreadFrame, False, FILE_NAME)
                Me.BackgroundWorker_Download.CancelAsync()
            End If

            ' ouverture_nouveau_fichier reads this field after the worker finishes.
            Me.HTTP_RESPONSE = reader_from_file_fs
            Return reader_from_file_fs
            ' ********************************************************************************************************************************

        Catch ex As Exception

            ' Any failure, such as a timeout or an HTTP error status that makes GetResponse throw,
            ' shows the connection message and ends the whole process, whether Download ran in the
            ' worker or in a startup hash check.
            afficher_erreur("connexion", ex)
            Environment.Exit(0)

        End Try

        Return ""

    End Function

    ' --------------------------------------------------------------------------------------------------------------------------------
    ' ProcessStart()
    '
    Public Sub ProcessStart(ByVal f As String, ByVal sleep As Boolean, ByVal arg As String)

        ' UseShellExecute opens data files with the program associated with their extension and
        ' runs executables; the call does not wait. A failure, such as a file type with no
        ' associated program, is reported with just the file name.
        Try

            Dim p As New Process
            p.StartInfo.FileName = f
            p.StartInfo.UseShellExecute = True
            p.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            If arg <> "" Then
                p.StartInfo.Arguments = arg
            End If
            p.Start()

        Catch ex As Exception
            Me.afficher_erreur("aucun_logiciel_configure", ex, IO.Path.GetFileName(f))
        End Try

    End Sub

    ' --------------------------------------------------------------------------------------------------------------------------------
    ' compress()
    '
    Private Function deflate(ByVal source() As Byte) As MemoryStream

        Dim destination As New MemoryStream()

        ' leaveOpen True keeps destination usable after the GZipStream is disposed, and the
        ' Dispose is what writes the last compressed block and the gzip trailer; the output is
        ' gzip format, header included, not a raw deflate stream, and its Length is the compressed
        ' size Upload uses for ContentLength.
        Dim compressingStream As New Compression.GZipStream(destination, Compression.CompressionMode.Compress, True)
        compressingStream.Write(source, 0, source.Length)
        compressingStream.Dispose()

        'Set the current position in the destination stream to zero so
        'its content can be read from the beginning.
        destination.Position = 0

        Return destination

    End Function

    ' --------------------------------------------------------------------------------------------------------------------------------
    ' ThreadStats()
    '
    Private Sub ThreadStats(ByVal length As Long, ByVal position As Integer, ByVal percent As Integer, ByVal speed As Double, ByVal exename As String)

        ' Sizes use 1024-based units: below 1024 in o, below 1,048,576 in Ko rounded to a whole
        ' number, otherwise in Mo with one decimal. Example: 3,500,000 bytes give 3.3 Mo.
        Try

            Dim lastingspeed As String = ""
            Dim lengthfile As String = ""
            Dim curbyte As String = ""
            '
            If speed <> -1 Then lastingspeed = IIf(speed < 1048576, _
                                                   IIf(speed < 1024, System.Math.Round(speed, 0) & " o/s", _
                                                       System.Math.Round(speed / 1024, 0) & " Ko/s"), _
                                                   System.Math.Round(speed / 1024 / 1024, 1) & " Mo/s")
            '
            curbyte = IIf(position < 1048576, _
                                                   IIf(position < 1024, System.Math.Round(position, 0) & " o", _
                                                       System.Math.Round(position / 1024, 0) & " Ko"), _
                                                   System.Math.Round(position / 1024 / 1024, 1) & " Mo")
            lengthfile = IIf(length < 1048576, _
                                                   IIf(length < 1024, System.Math.Round(length, 0) & " o", _
                                                       System.Math.Round(length / 1024, 0) & " Ko"), _
                                                   System.Math.Round(length / 1024 / 1024, 1) & " Mo")
            '
            Me.ProgressBar1.Value = percent
            Me.StatusTextGauche1.Text = exename
            Me.StatusTextGauche2.Text = "Vitesse : " & IIf(speed <> -1, lastingspeed, "---")
            Me.StatusTextGauche3.Text = "Téléchargé : " & curbyte & "/" & lengthfile
            If speed <> -1 Then
                ' Remaining seconds are the bytes left divided by the speed rounded to whole bytes
                ' per second. Example: 8,000,000 bytes left at 250,000 bytes/s give 32 s, shown as
                ' 0h0m32s.
                Dim timespan1 As New TimeSpan(0, 0, CInt((length - position) / System.Math.Round(speed, 0)))
                StatusTextGauche4.Text = String.Format("Estimation : {0}h{1}m{2}s", timespan1.Hours, timespan1.Minutes, timespan1.Seconds)
            End If
            ' The percent label repeats the value just assigned to the bar.
            Me.StatusTextDroite1.Text = ProgressBar1.Value & "%"
            '
        Catch e As Exception

            MsgBox(e.ToString)

        End Try


    End Sub

    ' --------------------------------------------------------------------------------------------------------------------------------
    ' ThreadFrame()
    '
    Private Sub ThreadFrame(ByVal t As [Boolean], ByVal f As [String])
        '
        If t = True Then Me.Text = "TORLAVO WebDAV - Téléchargement de " & f

    End Sub

    ' --------------------------------------------------------------------------------------------------------------------------------
    ' Notifications
    '
    Private Sub Notification_IconeFermer(ByVal Sender As System.Object, ByVal e As System.EventArgs)
        ' The icon is hidden and disposed so it leaves the tray before exit; then the whole temp
        ' tree, with every downloaded document, is deleted, and errors such as a file still open
        ' elsewhere are ignored.
        TorlavoGlobals.Notification_Icone.Visible = False
        TorlavoGlobals.Notification_Icone.Dispose()
        vider_repertoire_temp()
        Environment.Exit(0)

    End Sub

    ' --------------------------------------------------------------------------------------------------------------------------------
    ' Notifications
    '
    Private Sub Notification_IconeOuvrir(ByVal Sender As System.Object, ByVal e As System.EventArgs)
        ' A frame_gui closed by the user is disposed, so a new one is created before its
        ' visibility is toggled; the list is refreshed only when the window has just become
        ' visible and its worker is idle.
        If TorlavoGlobals.frame_gui.IsDisposed Then TorlavoGlobals.frame_gui = New frame_gui
        TorlavoGlobals.frame_gui.Visible = Not TorlavoGlobals.frame_gui.Visible
        If TorlavoGlobals.frame_gui.Visible And Not TorlavoGlobals.frame_gui.BackgroundWorker_actualiser_liste.IsBusy Then
            TorlavoGlobals.frame_gui.BackgroundWorker_actualiser_liste.RunWorkerAsync()
        End If

    End Sub

    ' --------------------------------------------------------------------------------------------------------------------------------
    ' filtrer_caracteres_interdits()
    '
    Private Function filtrer_caracteres_interdits(ByVal text As String) As String

        ' Strips double quotes and line breaks; vbCrLf goes before vbLf so a lone LF is removed
        ' too, while a lone CR is left in place.
        text = Replace(text, ControlChars.Quote, "")
        text = Replace(text, vbCrLf, "")
        text = Replace(text, vbLf, "")

        Return text

    End Function

    ' --------------------------------------------------------------------------------------------------------------------------------
    ' ecrire_log
    '
    Private Sub ecrire_log(ByRef text As String)

        Try

            Dim objstreamwriter As System.IO.StreamWriter
            ' The log name is relative, so the file lands in the current working directory, which
            ' may differ from the application folder; each entry starts on a new line.
            objstreamwriter = System.IO.File.AppendText(My.Application.Info.AssemblyName & "_erreurs.log")
            objstreamwriter.Write(vbCrLf & text)
            objstreamwriter.Close()

        Catch
            '
            ' ignorer toute erreur
            '
        End Try

    End Sub

    ' --------------------------------------------------------------------------------------------------------------------------------
    ' vider_repertoire_temp
    '
    Private Sub vider_repertoire_temp()

        Try
            ' Recursive delete of the temp folder and every session subfolder; any failure is
            ' ignored.
            System.IO.Directory.Delete(application_repertoire_temp, True)
        Catch
        End Try

    End Sub

    ' --------------------------------------------------------------------------------------------------------------------------------
    ' verification_repertoire_tmp_cree
    '
    Private Sub verification_repertoire_tmp_cree()

        Try
            ' CreateDirectory does nothing when the folder already exists, so only real failures,
            ' such as no write access, reach the Catch, which shows the message and ends the
            ' process.
            Directory.CreateDirectory(application_repertoire_temp)
        Catch ex As Exception
            Me.afficher_erreur("creation_repertoire", ex)
            Environment.Exit(0)
        End Try

    End Sub

    ' --------------------------------------------------------------------------------------------------------------------------------
    ' envoi_vers_pipe
    '
    Private Sub envoi_vers_pipe(ByVal t As String)

        Dim cryptedtext As String

        '
        ' On crypte la commande avant de l'insérer dans le pipe
        '
        Try

            ' Uses the same key as decrypt_rijndael in ouverture_nouveau_fichier, so the command
            ' crosses the pipe encrypted. A failure shows the command text and ends the process.
            cryptedtext = TORLAVO_CRYPTO.encrypt_rijndael(t, "<PIPE_KEY>")
            TORLAVO_PIPE.envoi_a_pipe(Me.TORLAVO_PIPE_ADDRESS, cryptedtext)

        Catch ex As Exception
            Me.afficher_erreur("envoi_vers_pipe", ex, t)
            Environment.Exit(0)
        End Try
        '

    End Sub

    ''' <summary>
    ''' Closing this form ends the whole application after a short tray notice and clearing the temp
    ''' folder, so between downloads the form is hidden with Hide rather than closed.
    ''' </summary>
    Private Sub frame_telechargement_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FormClosed
        TorlavoMessageBox.ShowBulle("Fermeture", "TORLAVO WebDAV", System.Windows.Forms.ToolTipIcon.Info, 100)
        vider_repertoire_temp()
        Environment.Exit(0)
    End Sub

    ' --------------------------------------------------------------------------------------------------------------------------------
    ' filtrer_caracteres_illisibles
    '
    Private Function filtrer_caractere_illisibles(ByVal text As String) As String

        ' Decodes only these thirteen escapes, each in one pass, in this order; others such as %25
        ' or encoded accents stay as they are. Example: Note%20%281%29.odt becomes Note (1).odt.
        text = Replace(text, "%28", "(")
        text = Replace(text, "%29", ")")
        text = Replace(text, "%7D", "}")
        text = Replace(text, "%7B", "{")
        text = Replace(text, "%5B", "[")
        text = Replace(text, "%5D", "]")
        text = Replace(text, "%5C", "\")
        text = Replace(text, "%3B", ";")
        text = Replace(text, "%2C", ",")
        text = Replace(text, "%20", " ")
        text = Replace(text, "%21", "!")
        text = Replace(text, "%23", "#")
        text = Replace(text, "%2F", "/")

        '
        ' Filtrage des caractère illisibles
        '
        Return text

    End Function

    ' --------------------------------------------------------------------------------------------------------------------------------
    ' afficher_erreur
    '
    Private Sub afficher_erreur(ByVal type As String, ByVal ex As Exception, Optional ByVal fichier As String = "")

        Dim MessageErreur As String = ""
        ' Chooses the user message by type; an unknown type shows no box, but a non-null exception
        ' is still logged with its own text. With TORLAVO_DEBUG, False as declared, the raw
        ' exception would also be shown.
        Select Case type
            '
            Case "openoffice_manquant"
                MessageErreur = "Cette fonction nécessite l'application LibreOffice ou OpenOffice"
            Case "creation_repertoire"
                MessageErreur = "Erreur lors de la création des sous-répertoires. Causes possibles :" & vbCrLf & "1) L'application n'a pas accès en écriture dans " & Me.application_repertoire & vbCrLf & "2) Une application de sécurité bloque " & Me.application_nom & vbCrLf & vbCrLf & "Détails : " & vbCrLf & ex.ToString
            Case "aucun_logiciel_configure"
                MessageErreur = "Aucun programme n'est configuré pour ouvrir le fichier " & ControlChars.Quote & fichier & ControlChars.Quote & vbCrLf & "Conseil : Microsoft Office (*.doc *.odt), OpenOffice (*.doc *.odt), Adobe reader (*.pdf) etc..." & vbCrLf & vbCrLf & "Détails : " & vbCrLf & ex.ToString
            Case "envoi_vers_pipe"
                MessageErreur = "Erreur pipe: " & ControlChars.Quote & fichier & ControlChars.Quote & vbCrLf & vbCrLf & "Détails : " & vbCrLf & ex.ToString
            Case "fichier_en_cours_utilisation"
                MessageErreur = "Erreur lors de l'accès à un fichier à télécharger. Causes possibles :" & vbCrLf & "1) Le fichier " & fichier & " est en cours d'utilisation" & vbCrLf & "2) Une application de sécurité bloque le téléchargement de " & fichier & vbCrLf & vbCrLf & "Détails : " & vbCrLf & ex.ToString
            Case "connexion"
                MessageErreur = "Erreur lors de l'accès à internet. Causes possibles :" & vbCrLf & "1) Pas d'accès à internet actif depuis votre ordinateur" & vbCrLf & "2) Une application de sécurité bloque " & Me.application_nom & vbCrLf & "3) L'option proxy est active alors qu'elle ne devrait pas (cette option est réservée aux utilisateurs confirmés)" & vbCrLf & "4) Le serveur TORLAVO est indisponible" & vbCrLf & vbCrLf & "Détails : " & vbCrLf & ex.ToString
            Case Else
                '
        End Select

        If MessageErreur.Length > 0 Then TorlavoMessageBox.Show(MessageErreur, "Erreur", MessageBoxButtons.OK, MessageBoxIcon.Error)
        ' Each log entry starts with the current time in brackets and holds the user message when
        ' there is one, otherwise the exception text.
        If ex IsNot Nothing Then Me.ecrire_log("[" & Date.Now() & "] " & IIf(MessageErreur.Length > 0, MessageErreur, ex.ToString()))
        If Me.TORLAVO_DEBUG = True And ex IsNot Nothing Then
            TorlavoMessageBox.Show(ex.ToString(), "Erreur", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

End Class
