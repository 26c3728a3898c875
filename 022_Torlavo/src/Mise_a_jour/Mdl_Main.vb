' Checks a local folder against an update server's file list and downloads whatever is missing or
' changed, while a progress form reports each step. Main_Outil_MAJ_Init puts the target folder and
' the server address in module fields. Main_Outil_MAJ then opens Frm_MAJ_Fichiers_Manquants
' modally, and once the form is shown a background thread starts. That thread reads the JSON list
' and keeps the entries that suit Hashtable_TYPE_LOGICIEL and are absent locally or differ by md5.
' It downloads them one by one and pushes counters and status to the form through its Invoke
' methods. The module fields are the state shared by the caller, the form and the thread.
Imports Torlavo.Permissions
Imports System.Windows.Forms
Imports System.IO
Imports Torlavo.Fonction_Communes


Namespace Torlavo.Mise_a_jour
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
    Friend My_Settings_ProxyAuth As Boolean
    Friend My_Settings_Proxy1 As String
    Friend My_Settings_Proxy2 As String
    Friend My_Settings_ProxyAuth1 As String
    Friend My_Settings_ProxyAuth2 As String

#End Region


#Region "Déclaration des variables de menu"

    Friend _framMain As FrameMain
    Friend _fram_MAJ_Main As Frm_MAJ_Main
    ''' <summary>
    ''' Set by Main_Outil_MAJ just before the dialog opens, then read by the worker thread and by
    ''' DemarrerMaj_Fichier_Manquants_tr_fin, so it must be assigned before the Shown event can
    ''' fire.
    ''' </summary>
    Friend _fram_MAJ_Fichiers_Manquants As Frm_MAJ_Fichiers_Manquants
    Friend _fram_update As Frm_Update
#End Region


#Region "Déclaration des variables"
    Public _Mode_MAJ_Premier_lancement As Boolean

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
    Friend Hashtable_Exe As String = ""
    Friend Hashtable_Exe_torlavo As String = ""
    Friend Hashtable_TitreForm As String = ""
    Friend Hashtable_Licenses As String = ""
    Friend Hashtable_Licenses_pour_les As String = ""
    Friend Hashtable_Repertoires As String = ""
    Friend Hashtable_DllVersions As String = ""
    Friend Hashtable_NomRepertoireModeles As String = ""
    Friend Hashtable_CHEMIN As String = ""
    ''' <summary>
    ''' Serves as the software-type filter of the download list; left empty it keeps every file,
    ''' whatever software the file is meant for.
    ''' </summary>
    Friend Hashtable_TYPE_LOGICIEL As String = ""
    Friend Version_VBnet As Boolean = False
    ''' <summary>
    ''' Root folder for every relative name in the server list, used both to test presence and md5
    ''' and as the place downloads are written.
    ''' </summary>
    Friend RepertoireMaj As String = ""
    Friend RepertoireModelesMaj As String = ""
    Friend FichierMd5Chemin As String = ""
    Friend FichierMajCompresseChemin As String = ""
    Friend FichierMajDecompresseChemin As String = ""
    Friend _Code_logiciel_A_MAJ As String = "DIAG189TAR1144419"
    Friend Autoriser_MAJ_des_modeles_de_rapport As Boolean = False
    Friend _exeBackup As String = ""
    Friend numVersionInstalle As String = ""
    Friend numVersionInstalle_dbl As Double

    Friend modeDeLancement As Integer

    Friend _desactiverModeles As Boolean = False
    Friend _aVerifieAvantQuitter As Boolean = False
    Friend repertoireUpdate As String
    Friend repertoirePhp As String
    Friend repertoireDpe As String
    Friend repertoireDpe2012 As String
    ''' <summary>
    ''' Base address of the update server; a missing or repeated trailing slash does no harm,
    ''' because the worker trims them all and adds exactly one back.
    ''' </summary>
    Friend lienTelechargement As String = ""


#End Region

    Friend TimerSecondTick As Boolean

    Friend relancer_mise_a_jour As Boolean
    Friend lancer_mise_a_jour_avec_compte_a_rebour As Boolean = True


#Region "Message avec confirmation"
    Sub Main_TORLAVO_Launch_Init(ByVal arg() As String)

    End Sub
#End Region

#Region "Lancer le traitement de mise à jour"
    ''' <summary>
    ''' Brings the folder given first on the command line (else the program's folder) up to date
    ''' against the update server named by the setting TORLAVO_MAJ_SERVEUR (e.g. http://127.0.0.1:8090/).
    ''' </summary>
    Sub Main_Outil_MAJ_Init(ByVal arg() As String)
        ' With no argument array or an empty one, the folder holding the running executable is
        ' updated instead.
        RepertoireMaj = If(arg IsNot Nothing AndAlso arg.Length > 0, arg(0), Application.StartupPath)
        ' GetEnvironmentVariable gives Nothing when the variable is not defined; the worker then
        ' fails on its first use of the address, and the form shows its connection error.
        lienTelechargement = Environment.GetEnvironmentVariable("TORLAVO_MAJ_SERVEUR")
        ' Does not return until the progress dialog is closed.
        Main_Outil_MAJ(arg)
    End Sub
#End Region

#Region "Lancer le traitement du téléchargement des aides PDF et sources"

    Sub Main_Outil_Telechargement_annexes_Init(ByVal arg() As String)


    End Sub
#End Region

#Region "Lancer le traitement de mise à jour"
    '/////////////////////LE PROGRAMME/////////////////////////////////////
    Friend Sub Main_Outil_MAJ(ByVal arg() As String)
        _fram_MAJ_Fichiers_Manquants = New Frm_MAJ_Fichiers_Manquants
        ' Hooking Shown before ShowDialog makes the download start only once the form is on
        ' screen, so the thread's updates target a displayed form; ShowDialog keeps the calling
        ' thread waiting meanwhile.
        AddHandler _fram_MAJ_Fichiers_Manquants.Shown, Sub() DemarrerMaj_Fichier_Manquants()
        _fram_MAJ_Fichiers_Manquants.ShowDialog()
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
    ''' The files of the list that this software is to have (a new list; the one given is left as it is).
    ''' </summary>
    Private Function Filtrer_liste_fichier_a_telecharger(ByVal _liste_fichier As List(Of C_Fichier_to_download), ByVal _initial_type_logiciel As String, ByVal uniquement_fichier_indispensables As Boolean) As List(Of C_Fichier_to_download)
        ' Kept: what is not excluded, needed by this software (or by all) and, if asked, indispensable.
        Return _liste_fichier.Where(Function(f) Not f.exclus_telechargement _
            AndAlso (_initial_type_logiciel = "" OrElse f.Initial_logiciel_necessitant_ce_fichier = "" OrElse f.Initial_logiciel_necessitant_ce_fichier.Contains(_initial_type_logiciel)) _
            AndAlso (Not uniquement_fichier_indispensables OrElse f.Indispensable)).ToList()
    End Function


    Friend Sub DemarrerMaj_Fichier_Manquants()
        ' A background thread does not hold the process open once the foreground threads end, even
        ' in the middle of a download.
        Dim T As New System.Threading.Thread(AddressOf DemarrerMaj_Fichier_Manquants_tr) With {.IsBackground = True}
        T.Start()
    End Sub

    ''' <summary>
    ''' Reads the server's list, keeps the files that are missing here or whose md5 differs from the
    ''' server's, fetches them into RepertoireMaj, then reports.
    ''' </summary>
    Private Sub DemarrerMaj_Fichier_Manquants_tr()
        ' The form is read once into a local, so the whole run reports to the same form even if
        ' the field is reassigned meanwhile.
        Dim Frm As Frm_MAJ_Fichiers_Manquants = _fram_MAJ_Fichiers_Manquants
        Try
            Dim serveur As String = lienTelechargement.TrimEnd("/"c) & "/"
            Dim liste As List(Of C_Fichier_to_download)
            Using client As New Net.WebClient
                ' The list is fetched fresh on each run; an unreachable server, an HTTP error
                ' status or malformed JSON throws here and lands in the Catch below before any
                ' file is touched.
                liste = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of C_Fichier_to_download))(client.DownloadString(serveur & "liste_fichiers.json"))
            End Using
            ' False keeps optional files too. An entry is queued when its file is absent, or when
            ' the local md5 in lowercase hex differs from the server value after lowercasing, so
            ' the server may send the hash in either case.
            Dim a_telecharger As List(Of C_Fichier_to_download) = Filtrer_liste_fichier_a_telecharger(liste, Hashtable_TYPE_LOGICIEL, False).Where(
                Function(f) Not IO.File.Exists(Chemin_local(f)) OrElse Md5_fichier_local(Chemin_local(f)) <> f.md5_web_fichier.ToLower()).ToList()
            ' The counters live on the form so it can display them; the overall size is the sum of
            ' the list's declared poids_suppose values, not of measured downloads.
            Frm._nProgRestant = a_telecharger.Count
            Frm._dlGlobalSize = a_telecharger.Sum(Function(f) f.poids_suppose)
            Frm._dlGlobalWrite = 0
            For Each fichier As C_Fichier_to_download In a_telecharger
                Frm.InvokeChangeControl_AjoutDTGV_UPL(fichier, "attente")
                Frm.InvokeChangeControl_DownloadStart(fichier.titre)
                ' Creates the subfolders that the list name implies, e.g. "a/b/c.dll" needs
                ' RepertoireMaj\a\b; a folder that already exists is left as it is.
                IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(Chemin_local(fichier)))
                Using client As New Net.WebClient
                    ' DownloadFile overwrites a local copy that failed the md5 check, and each
                    ' file gets its own client. If one download throws, the files after it are not
                    ' attempted, while the earlier ones stay on disk.
                    client.DownloadFile(serveur & fichier.chemin_web_fichier, Chemin_local(fichier))
                End Using
                Frm._dlGlobalWrite += fichier.poids_suppose
                Frm._nProgRestant -= 1
                Frm.InvokeChangeControl_ChangeImage("ok")
                ' The percentage uses integer division, so 100 written of 300 gives 100*100\300 =
                ' 33; a list whose declared sizes add up to 0 shows 100 instead of dividing by
                ' zero.
                Frm.InvokeChangeControl_ProgressBar(CInt(If(Frm._dlGlobalSize = 0, 100, 100 * Frm._dlGlobalWrite \ Frm._dlGlobalSize)), 100, 0, fichier.poids_suppose)
            Next
            ' Reached only when every queued download succeeded. An empty queue means all files
            ' already matched, and it gets its own message instead of the end-of-download one.
            If a_telecharger.Count = 0 Then
                Frm.InvokeChangeControl_DownloadEndSansDownload()
            Else
                DemarrerMaj_Fichier_Manquants_tr_fin()
            End If
        Catch ex As Exception
            ' Any failure, whether network, JSON, disk or hashing, is reported through this one
            ' call, and the thread then ends.
            Frm.InvokeChangeControl_ErreurConnexion(True, 0)
        End Try
    End Sub

    Private Sub DemarrerMaj_Fichier_Manquants_tr_fin()
        ' Reads the module field rather than the worker's local copy, so both name the same form
        ' only while the field is unchanged.
        _fram_MAJ_Fichiers_Manquants.InvokeChangeControl_DownloadEnd()
    End Sub

    ''' <summary>Where a file of the list stands here: its path (nom_fichier) under RepertoireMaj.</summary>
    Private Function Chemin_local(ByVal _fichier As C_Fichier_to_download) As String
        ' Names in the list use "/" as separator and it is swapped for the platform's, so
        ' "a/b.txt" becomes RepertoireMaj\a\b.txt on Windows.
        Return IO.Path.Combine(RepertoireMaj, _fichier.nom_fichier.Replace("/"c, IO.Path.DirectorySeparatorChar))
    End Function

    Private Function Md5_fichier_local(ByVal _chemin As String) As String
        Using md5 As Security.Cryptography.MD5 = Security.Cryptography.MD5.Create(), flux As IO.FileStream = IO.File.OpenRead(_chemin)
            ' ComputeHash reads the stream to its end. BitConverter gives "AB-01-…", which becomes
            ' "ab01…" to match the lowercased server value it is compared with. The Using closes
            ' the file before the download may overwrite it.
            Return BitConverter.ToString(md5.ComputeHash(flux)).Replace("-", "").ToLower()
        End Using
    End Function

    Private Sub Determination_des_information_de_la_version(ByVal _C_Type_Logiciel As String)

    End Sub

    Private Function QuelleApplicationTorlavoMethodeDll() As String


        Return Nothing
    End Function

    Private Sub QuelleApplicationTorlavoMethodeChemin()

    End Sub

    Private _QuelleApplicationTorlavoMethodeDll_faite As Boolean = False


    Public Function Mettre_un_lock_sur_le_repdiag(ByVal fichier_de_lecture As String, ByRef verouillage_stream_fichier_de_lecture As System.IO.FileStream) As Boolean


        Return True
    End Function

    Public Sub Liberer_le_lock_sur_le_repdiag(ByVal fichier_de_lecture As String, ByRef verouillage_stream_fichier_de_lecture As System.IO.FileStream)


    End Sub


End Module
End Namespace
