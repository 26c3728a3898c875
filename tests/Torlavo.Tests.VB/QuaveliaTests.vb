Imports System.Reflection
Imports System.Threading
Imports quavelia

''' <summary>
''' Part 030 (quavelia) against the web-edition stand-in stubs/WebEditionServer/server.py, started on a free
''' port over a fresh folder for each test.
''' </summary>
Public Class QuaveliaTests
    Implements IDisposable

    ' quavelia's module TorlavoGlobals is Friend: its fields are reached by name.
    Private Shared ReadOnly Globales As Type = GetType(frame_gui).Assembly.GetType("quavelia.TorlavoGlobals")
    Private ReadOnly racine As String = Path.Combine(Path.GetTempPath(), "quavelia_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly serveur As Process
    Private ReadOnly port As String

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(racine, "documents"))
        Directory.CreateDirectory(Path.Combine(racine, "TORLAVO_WebDAV"))
        Dim depot As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(depot, "Torlavo.sln"))
            depot = Path.GetDirectoryName(depot)
        Loop
        Dim script As String = Path.Combine(depot, "stubs", "WebEditionServer", "server.py")
        serveur = Process.Start(New ProcessStartInfo("python3", $"""{script}"" --root ""{racine}""") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        port = serveur.StandardOutput.ReadLine()
        ' As frame_telechargement.Main does before anything else.
        Globales.GetField("documents").SetValue(Nothing, New SortedList())
        Globales.GetField("Notification_Icone").SetValue(Nothing, New NotifyIcon())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        serveur.Kill()
        Directory.Delete(racine, True)
    End Sub

    ' Runs the window's work on this thread, closing the message boxes it opens (under Mono no program opens
    ' the document: "Aucun programme n'est configuré…"), until fini or 30 s.
    Private Shared Sub Attendre(ByVal fini As Func(Of Boolean))
        Dim fermeture As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler fermeture.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(b) b.Modal).ToList().ForEach(Sub(b) b.Close())
        fermeture.Start()
        Dim limite As Date = Date.Now.AddSeconds(30)
        Do Until fini() OrElse Date.Now > limite
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        fermeture.Stop()
    End Sub

    Private Shared Function Documents() As SortedList
        Return CType(Globales.GetField("documents").GetValue(Nothing), SortedList)
    End Function

    Private Shared Sub Appeler(ByVal fenetre As frame_telechargement, ByVal methode As String, ParamArray arguments As Object())
        GetType(frame_telechargement).GetMethod(methode, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(fenetre, arguments)
    End Sub

    <Fact>
    Public Sub Le_lien_telecharge_le_document_et_une_modification_est_renvoyee()
        File.WriteAllText(Path.Combine(racine, "documents", "42"), "Rapport v1")
        ' As Main: the window listens on the pipe and the link is handed to it there, encrypted.
        Dim adresse As String = "\\.\pipe\quavelia_test_" & port
        Attendre(Function()
                     TORLAVO_PIPE.load(adresse)
                     TORLAVO_PIPE.envoi_a_pipe(adresse, TORLAVO_CRYPTO.encrypt_rijndael($"torlavo.webedition://http://127.0.0.1:{port}#s{port}#42#rapport.txt", "<PIPE_KEY>"))
                     Return True
                 End Function)
        Attendre(Function() Documents().Count > 0)
        Dim local As String = CStr(Documents().GetKey(0))
        Assert.Equal("Rapport v1", File.ReadAllText(local))

        ' The user saves the document; the watcher's next tick sends it back.
        File.WriteAllText(local, "Rapport v2")
        File.SetLastWriteTime(local, Date.Now.AddMinutes(1))
        Appeler(New frame_telechargement(), "scanner_modification_fichiers_tick", Nothing, EventArgs.Empty)
        Assert.Equal("Rapport v2", File.ReadAllText(Path.Combine(racine, "documents", "42")))
        Assert.Equal(Globales.GetField("document_envoye").GetValue(Nothing), Documents()(local)(6))
    End Sub

    <Fact>
    Public Sub Un_nom_de_fichier_sortant_du_dossier_temporaire_est_refuse()
        File.WriteAllText(Path.Combine(racine, "documents", "42"), "Rapport v1")
        Dim fenetre As New frame_telechargement()
        Attendre(Function()
                     fenetre.ouverture_nouveau_fichier(TORLAVO_CRYPTO.encrypt_rijndael($"torlavo.webedition://http://127.0.0.1:{port}#s{port}#42#..%2F..%2Fquavelia_evade.txt", "<PIPE_KEY>"))
                     Return True
                 End Function)
        Assert.Equal(0, Documents().Count)
        Assert.False(File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "quavelia_evade.txt")))
    End Sub

    <Fact>
    Public Sub La_mise_a_jour_du_programme_de_mise_a_jour_est_telechargee()
        File.WriteAllText(Path.Combine(racine, "TORLAVO_WebDAV", "quavelia_updater.exe"), "updater v2")
        Dim local As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "quavelia_updater.exe")
        File.WriteAllText(local, "updater v1")
        Environment.SetEnvironmentVariable("QUAVELIA_SERVEUR", "127.0.0.1:" & port)
        Attendre(Function()
                     Appeler(New frame_telechargement(), "verifier_maj_updater")
                     Return True
                 End Function)
        Assert.Equal("updater v2", File.ReadAllText(local))
    End Sub

End Class
