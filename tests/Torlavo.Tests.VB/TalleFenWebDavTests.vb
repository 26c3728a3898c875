Imports System.Net
Imports System.Threading
Imports TalleFen

''' <summary>
''' Part 003's TalleFen against a real WebDAV server: Debian's lighttpd with mod_webdav, started by
''' stubs/WebDAV/serveur.sh on a free port over a fresh folder for each test.
''' </summary>
Public Class TalleFenWebDavTests
    Implements IDisposable

    Private ReadOnly racine As String = Path.Combine(Path.GetTempPath(), "tallefen_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly port As Integer
    Private ReadOnly serveur As String

    Public Sub New()
        Directory.CreateDirectory(racine)
        Dim ecoute As New Sockets.TcpListener(IPAddress.Loopback, 0)
        ecoute.Start()
        port = CType(ecoute.LocalEndpoint, IPEndPoint).Port
        ecoute.Stop()
        serveur = $"http://127.0.0.1:{port}/"
        Demarrer_serveur()
        SyncLock TORLAVO_WebDAV._liste_fichier_Fichier_WebDav
            TORLAVO_WebDAV._liste_fichier_Fichier_WebDav.Clear()
        End SyncLock
    End Sub

    Private Sub Demarrer_serveur()
        Dim depot As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(depot, "Torlavo.sln"))
            depot = Path.GetDirectoryName(depot)
        Loop
        Process.Start(New ProcessStartInfo("bash", $"""{Path.Combine(depot, "stubs", "WebDAV", "serveur.sh")}"" ""{racine}"" {port}") With {.UseShellExecute = False}).WaitForExit()
        Attendre(Function() File.Exists(racine & ".pid"))
    End Sub

    Private Sub Arreter_serveur()
        Dim lighttpd As Process = Process.GetProcessById(CInt(File.ReadAllText(racine & ".pid").Trim()))
        lighttpd.Kill()
        lighttpd.WaitForExit(10000)
        File.Delete(racine & ".pid")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If File.Exists(racine & ".pid") Then Arreter_serveur()
        Directory.Delete(racine, True)
    End Sub

    Private Shared Sub Attendre(ByVal fini As Func(Of Boolean))
        Dim limite As Date = Date.Now.AddSeconds(30)
        Do Until fini() OrElse Date.Now > limite
            Thread.Sleep(50)
        Loop
    End Sub

    Private Shared Function Fichiers() As C_Fichier_WebDav()
        SyncLock TORLAVO_WebDAV._liste_fichier_Fichier_WebDav
            Return TORLAVO_WebDAV._liste_fichier_Fichier_WebDav.ToArray()
        End SyncLock
    End Function

    <Fact>
    Public Sub Le_fichier_est_edite_renvoye_puis_l_edition_terminee_et_le_programme_quitte()
        File.WriteAllText(Path.Combine(racine, "rapport.txt"), "Rapport v1")
        ' As a user starts it: Main with the file on its command line, on its own (UI) thread.
        Dim programme As New Thread(Sub() Mdl_Main.Main({serveur & "rapport.txt"})) With {.IsBackground = True}
        programme.SetApartmentState(ApartmentState.STA)
        programme.Start()
        ' The grid is read on the window's own thread, which refreshes it (clears, then fills) every second.
        Dim Ligne = Function(f As Frm_TORLAVO_WebDAV) CStr(f.Invoke(Function() If(f.DTGV_Dossiers.Rows.Count = 1, f.DTGV_Dossiers.Rows(0).Cells(2).Value, "")))
        Attendre(Function() TORLAVO_WebDAV.Formulaire IsNot Nothing AndAlso TORLAVO_WebDAV.Formulaire.IsHandleCreated AndAlso Ligne(TORLAVO_WebDAV.Formulaire) <> "")
        Dim fenetre As Frm_TORLAVO_WebDAV = TORLAVO_WebDAV.Formulaire
        Assert.True(fenetre.Visible)
        Assert.True(fenetre.NotifyIcon_TORLAVOCloud.Visible)
        Assert.Equal("rapport.txt", Ligne(fenetre))
        Dim local As String = Fichiers()(0).Chemin_local
        Assert.Equal("Rapport v1", File.ReadAllText(local))

        ' The user saves the local copy: the one-second watch sends it back.
        File.WriteAllText(local, "Rapport v2, modifié")
        Attendre(Function() File.ReadAllText(Path.Combine(racine, "rapport.txt")) <> "Rapport v1")
        Assert.Equal("Rapport v2, modifié", File.ReadAllText(Path.Combine(racine, "rapport.txt")))

        fenetre.Invoke(Sub() fenetre.Btn_Terminer_edition_tous_fichiers.PerformClick())
        Assert.Equal(0, fenetre.DTGV_Dossiers.Rows.Count)
        Assert.Empty(Fichiers())

        fenetre.Invoke(Sub() fenetre.ContextMenuQuitter.PerformClick())
        Assert.True(programme.Join(TimeSpan.FromSeconds(20)))
    End Sub

    <Fact>
    Public Sub Une_copie_inchangee_n_est_pas_renvoyee_et_un_envoi_refuse_est_refait()
        File.WriteAllText(Path.Combine(racine, "plan.txt"), "Plan v1")
        TORLAVO_WebDAV_Down.OuvertureNouveauFichier(serveur & "plan.txt")
        Dim local As String = Fichiers().Single().Chemin_local

        ' Unchanged local copy: nothing goes out, so a change made on the server stays.
        File.WriteAllText(Path.Combine(racine, "plan.txt"), "Plan v1, changé sur le serveur")
        Assert.True(TORLAVO_WebDAV_Up.VerifierMAJFichiers())
        Assert.Equal("Plan v1, changé sur le serveur", File.ReadAllText(Path.Combine(racine, "plan.txt")))

        ' A send that fails (server down) reports False and is made again on a later pass (the watch passes each
        ' second): under Mono the first pass after the restart may still fall on a connection the old server left open.
        Arreter_serveur()
        File.WriteAllText(local, "Plan v2")
        Assert.False(TORLAVO_WebDAV_Up.VerifierMAJFichiers())
        Demarrer_serveur()
        Attendre(Function() TORLAVO_WebDAV_Up.VerifierMAJFichiers())
        Assert.Equal("Plan v2", File.ReadAllText(Path.Combine(racine, "plan.txt")))
    End Sub

    <Fact>
    Public Sub Un_chemin_est_pris_sur_le_serveur_du_reglage_et_un_fichier_absent_n_est_pas_liste()
        File.WriteAllText(Path.Combine(racine, "devis.txt"), "Devis")
        Environment.SetEnvironmentVariable("TORLAVO_WEBDAV", serveur)
        TORLAVO_WebDAV_Down.Ajouter_Fichier_A_traiter_en_WebDAV("devis.txt")
        TORLAVO_WebDAV_Down.Ajouter_Fichier_A_traiter_en_WebDAV("absent.txt")
        Assert.True(TORLAVO_WebDAV_Down.VerifierNouveauFichiers())
        Dim liste As C_Fichier_WebDav() = Fichiers()
        Assert.Equal(serveur & "devis.txt", liste.Single().Fichier_WebDAV)
        Assert.Equal("Devis", File.ReadAllText(liste.Single().Chemin_local))
    End Sub

End Class
