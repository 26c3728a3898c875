Imports System.Threading
Imports TalleFen

''' <summary>
''' Under Mono: TalleFen's "Quitter" with its icon in a system tray (Debian's trayer), and quavelia's
''' second start, run twice as the README starts it. Every program a test starts is ended by Dispose.
''' </summary>
Public Class TalleFenQuitAndQuaveliaSecondStartTests
    Implements IDisposable

    Private ReadOnly racine As String = Path.Combine(Path.GetTempPath(), "tallefen_quavelia_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly depot As String = AppDomain.CurrentDomain.BaseDirectory
    Private ReadOnly lances As New List(Of Process)

    Public Sub New()
        Directory.CreateDirectory(racine)
        Do Until File.Exists(Path.Combine(depot, "Torlavo.sln"))
            depot = Path.GetDirectoryName(depot)
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each p As Process In lances
            If Not p.HasExited Then p.Kill()
            p.WaitForExit(10000)
        Next
        Directory.Delete(racine, True)
    End Sub

    Private Function Lancer(ByVal programme As String, ByVal arguments As String) As Process
        Dim p As Process = Process.Start(New ProcessStartInfo(programme, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        lances.Add(p)
        Return p
    End Function

    ' What a user does on the display (xdotool), waited for up to 30 s.
    Private Sub Xdotool(ByVal arguments As String)
        Assert.True(Lancer("xdotool", arguments).WaitForExit(30000), "xdotool " & arguments)
    End Sub

    Private Shared Sub Attendre(ByVal fini As Func(Of Boolean))
        Dim limite As Date = Date.Now.AddSeconds(30)
        Do Until fini() OrElse Date.Now > limite
            Thread.Sleep(50)
        Loop
    End Sub

    <Fact>
    Public Sub Quitter_ferme_la_fenetre_et_termine_TalleFen_quand_son_icone_est_dans_la_barre()
        Lancer("trayer", "")
        Xdotool("search --sync --onlyvisible --name ^panel$")
        Dim programme As New Thread(Sub() Mdl_Main.Main({})) With {.IsBackground = True}
        programme.SetApartmentState(ApartmentState.STA)
        programme.Start()
        ' The user clicks once the window is up.
        Attendre(Function() TORLAVO_WebDAV.Formulaire IsNot Nothing AndAlso TORLAVO_WebDAV.Formulaire._formLoaded)
        Dim fenetre As Frm_TORLAVO_WebDAV = TORLAVO_WebDAV.Formulaire

        fenetre.Invoke(Sub() fenetre.ContextMenuQuitter.PerformClick())
        Assert.True(programme.Join(TimeSpan.FromSeconds(20)))
        Assert.True(fenetre.IsDisposed)
    End Sub

    <Fact>
    Public Sub Un_second_lancement_de_quavelia_remet_son_lien_au_premier_et_se_termine()
        ' The program as built, in a folder of its own: its documents go to temp\ beside it.
        Dim dossier As String = Path.Combine(racine, "quavelia")
        Directory.CreateDirectory(dossier)
        For Each f As String In Directory.GetFiles(Path.Combine(depot, "build", "bin", "030_quavelia", "src", "quavelia"))
            File.Copy(f, Path.Combine(dossier, Path.GetFileName(f)))
        Next
        Dim exe As String = Path.Combine(dossier, "quavelia030.exe")
        Directory.CreateDirectory(Path.Combine(racine, "documents"))
        Directory.CreateDirectory(Path.Combine(racine, "TORLAVO_WebDAV"))
        File.WriteAllText(Path.Combine(racine, "documents", "42"), "Rapport")
        File.WriteAllText(Path.Combine(racine, "documents", "43"), "Devis")
        File.Copy(exe, Path.Combine(racine, "TORLAVO_WebDAV", "quavelia.exe"))   ' up to date: no update is offered
        Dim serveur As Process = Lancer("python3", $"""{Path.Combine(depot, "stubs", "WebEditionServer", "server.py")}"" --root ""{racine}""")
        Dim port As String = serveur.StandardOutput.ReadLine()
        Environment.SetEnvironmentVariable("QUAVELIA_SERVEUR", "127.0.0.1:" & port)
        Dim lien = Function(id As String, nom As String) $"""{exe}"" ""torlavo.webedition://http://127.0.0.1:{port}#s26#{id}#{nom}"""

        Dim premier As Process = Lancer("mono", lien("42", "rapport.txt"))
        ' No program opens the document under Mono: the user closes the box that says so.
        Xdotool("search --sync --onlyvisible --name ^OK$ mousemove --window %1 10 10 click 1")
        Dim second As Process = Lancer("mono", lien("43", "devis.txt"))

        Assert.True(second.WaitForExit(30000))
        Assert.Equal(0, second.ExitCode)
        Dim devis As String = Path.Combine(dossier, "temp", "s26", "devis.txt")
        Attendre(Function() File.Exists(devis) AndAlso New FileInfo(devis).Length > 0)
        Assert.Equal("Devis", File.ReadAllText(devis))
        Assert.False(premier.HasExited)
    End Sub

End Class
