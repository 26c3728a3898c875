Imports System.Reflection
Imports System.Threading
Imports Torlavo.UpdateHTTPS
Imports Torlavo.UpdateHTTPS.Mdl_HTTPS_Main

''' <summary>
''' Part 012 (Torlavo.UpdateHTTPS) against the transfer stand-in stubs/HttpsTransfer/server.py, started on a
''' free port over a fresh folder, with the settings and the queue files in a fresh folder, for each test.
''' </summary>
Public Class UpdateHttpsTransferTests
    Implements IDisposable

    Private ReadOnly racine As String = Path.Combine(Path.GetTempPath(), "https012_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly serveur As Process
    Private ReadOnly adresse As String

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(racine, "serveur"))
        Dim depot As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(depot, "Torlavo.sln"))
            depot = Path.GetDirectoryName(depot)
        Loop
        Dim script As String = Path.Combine(depot, "stubs", "HttpsTransfer", "server.py")
        serveur = Process.Start(New ProcessStartInfo("python3", $"""{script}"" --root ""{Path.Combine(racine, "serveur")}""") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        adresse = $"http://127.0.0.1:{serveur.StandardOutput.ReadLine()}/"
        ' As Main_Update_HTTPS: the server from its argument, then the settings.
        Repertoire_serveur_URL = adresse
        dossierApplicationData = Path.Combine(racine, "appdata")
        ConfigHTTPS_TRANSFERT_Charger()
        Directory.CreateDirectory(file_dossier_param)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The upload thread ends once the window has run what it was handing it.
        UploadsInit_uploadStopRequiered = True
        Attendre(Function() ThreadUpload Is Nothing OrElse Not ThreadUpload.IsAlive)
        _fram_phttps_principale?.Dispose()
        _fram_phttps_principale = Nothing
        C_Internet_upload.File_attente.Clear()
        serveur.Kill()
        Directory.Delete(racine, True)
    End Sub

    ' Runs the windows' work on this thread until fini or 20 s.
    Private Shared Sub Attendre(ByVal fini As Func(Of Boolean))
        Dim limite As Date = Date.Now.AddSeconds(20)
        Do Until fini() OrElse Date.Now > limite
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    Private Shared Sub Appeler(ByVal objet As Object, ByVal methode As String, ParamArray arguments As Object())
        objet.GetType().GetMethod(methode, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(objet, arguments)
    End Sub

    Private Function Local(ByVal nom As String, ByVal texte As String) As String
        Dim chemin As String = Path.Combine(racine, nom)
        File.WriteAllText(chemin, texte)
        Return chemin
    End Function

    Private Function Sur_serveur(ByVal chemin As String) As String
        Return Path.Combine(racine, "serveur", "alice", chemin)
    End Function

    ' The transfer window, as Main_HTTPS opens it: its timers scan the queue files and send them.
    Private Function Fenetre_de_transfert() As Frm_HTTPS_Transfert
        Dim fenetre As New Frm_HTTPS_Transfert()
        _fram_phttps_principale = fenetre
        fenetre.Show()
        Return fenetre
    End Function

    <Fact>
    Public Sub Un_fichier_de_la_file_d_attente_est_envoye_au_serveur()
        Dim commande As String = Path.Combine(file_dossier_param, "1.cmdll")
        File.WriteAllLines(commande, {Local("rapport.txt", "Rapport v1"), "/Dossiers", "alice"})
        Dim fenetre = Fenetre_de_transfert()
        Attendre(Function() fenetre.StatusTextGauche1.Text = "Transfert terminé")
        Assert.Equal("Rapport v1", File.ReadAllText(Sur_serveur("Dossiers/rapport.txt")))
        Assert.False(File.Exists(commande))
        Assert.Equal(0, fenetre.DTGV_UPL.Rows.Count)
    End Sub

    <Fact>
    Public Sub L_explorateur_liste_les_fichiers_du_serveur()
        Dim donnees As New C_Data_File_attente_Upload With {.Fichier_local = Local("rapport.txt", "Rapport v1"), .Repertoire_distant = "/Dossiers", .ID_base = "alice"}
        Assert.Equal("", C_Internet_upload.Upload(donnees))

        Dim explorateur As New Frm_http_Explorateur()
        explorateur.txt_serveur.Text = adresse
        explorateur.txt_login.Text = "alice"
        explorateur.Show()
        explorateur.Lancer_connexion()
        Attendre(Function() explorateur.DTGV_Fichiers.Rows.Count > 0)
        Assert.Equal("Dossiers", explorateur.DTGV_Fichiers.Rows(0).Cells(1).Value)
        ' A double click opens the folder.
        explorateur.DTGV_Fichiers.CurrentCell = explorateur.DTGV_Fichiers.Rows(0).Cells(1)
        Appeler(explorateur, "DTGV_Fichiers_CellDoubleClick", explorateur.DTGV_Fichiers, New DataGridViewCellEventArgs(1, 0))
        Assert.Equal({"rapport.txt", "/Dossiers", "10"}, {1, 2, 4}.Select(Function(i) CStr(explorateur.DTGV_Fichiers.Rows(0).Cells(i).Value)))

        explorateur.Dispose()
    End Sub

    <Fact>
    Public Sub Une_version_sauvegardee_est_restauree_depuis_les_options_d_un_fichier_de_l_explorateur()
        For Each version In {"Rapport v1", "Rapport v2"}
            Assert.Equal("", C_Internet_upload.Upload(New C_Data_File_attente_Upload With {.Fichier_local = Local("rapport.txt", version), .Repertoire_distant = "/Dossiers", .ID_base = "alice"}))
        Next
        Dim explorateur As New Frm_http_Explorateur()
        explorateur.txt_serveur.Text = adresse
        explorateur.txt_login.Text = "alice"
        explorateur.Show()
        explorateur.Lancer_connexion()
        Attendre(Function() explorateur.DTGV_Fichiers.Rows.Count > 0)
        explorateur.DTGV_Fichiers.CurrentCell = explorateur.DTGV_Fichiers.Rows(0).Cells(1)
        Appeler(explorateur, "DTGV_Fichiers_CellDoubleClick", explorateur.DTGV_Fichiers, New DataGridViewCellEventArgs(1, 0))
        ' The restoration window, modal: its first saved version is restored (button column 6).
        Dim versions As Integer = 0
        Dim minuterie As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler minuterie.Tick, Sub()
                                       Dim fenetre = Application.OpenForms.OfType(Of Frm_http_restauration)().FirstOrDefault()
                                       If fenetre Is Nothing OrElse fenetre.DTGV_Fichiers.Rows.Count = 0 Then Return
                                       minuterie.Stop()
                                       versions = fenetre.DTGV_Fichiers.Rows.Count
                                       Appeler(fenetre, "DTGV_Fichiers_CellContentClick", fenetre.DTGV_Fichiers, New DataGridViewCellEventArgs(6, 0))
                                   End Sub
        minuterie.Start()
        Appeler(explorateur, "DTGV_Fichiers_CellClick", explorateur.DTGV_Fichiers, New DataGridViewCellEventArgs(explorateur.DTGV_Fichiers.Columns("DTGV_Fichiers_Options").Index, 0))
        Assert.Equal(1, versions)
        Assert.Equal("Rapport v1", File.ReadAllText(Sur_serveur("Dossiers/rapport.txt")))
        Assert.Equal("rapport.txt", explorateur.DTGV_Fichiers.Rows(0).Cells(1).Value)
        explorateur.Dispose()
    End Sub

    <Fact>
    Public Sub Les_options_sont_enregistrees_et_relues()
        Using options As New Frm_Options_HTTP()
            options.Show()
            options.CxOptionsProxy.Checked = True
            options.TxOptionsProxy1.Text = "127.0.0.1"
            options.TxOptionsProxy2.Text = "3128"
            options.CxOptionsFermer.Checked = True
            options.BnOptionsEnregistrer.PerformClick()
        End Using
        G_UtiliserUnProxy = False : G_Proxy1 = "" : G_Proxy2 = "" : G_FermerAuto = False
        ConfigHTTPS_TRANSFERT_Charger()
        Assert.True(G_UtiliserUnProxy)
        Assert.True(G_FermerAuto)
        Assert.Equal("127.0.0.1:3128", G_Proxy1 & ":" & G_Proxy2)
        G_UtiliserUnProxy = False : G_FermerAuto = False
    End Sub

    <Fact>
    Public Sub Les_fichiers_de_file_illisibles_restent_et_ceux_d_un_fichier_disparu_sont_effaces()
        Dim illisible As String = Path.Combine(file_dossier_param, "illisible.cmdll")
        File.WriteAllText(illisible, "une seule ligne")
        Dim disparu As String = Path.Combine(file_dossier_param, "disparu.cmdll")
        File.WriteAllLines(disparu, {Path.Combine(racine, "absent.txt"), "/Dossiers", "alice"})
        Dim xml As String = Path.Combine(file_dossier_param, "2.cmxml")
        Using flux = File.Create(xml)
            Dim donnees As New C_Data_File_attente_Upload With {.Fichier_local = Local("plan.txt", "Plan"), .Repertoire_distant = "/Plans", .ID_base = "alice"}
            Call New Xml.Serialization.XmlSerializer(GetType(C_Data_File_attente_Upload)).Serialize(flux, donnees)
        End Using
        Fenetre_de_transfert()
        Attendre(Function() Not File.Exists(xml) AndAlso Not File.Exists(disparu))
        Assert.Equal("Plan", File.ReadAllText(Sur_serveur("Plans/plan.txt")))
        Assert.False(File.Exists(disparu))
        Assert.True(File.Exists(illisible))
    End Sub

    <Fact>
    Public Sub Un_envoi_refuse_garde_son_fichier_de_file_et_affiche_l_erreur()
        Repertoire_serveur_URL = "http://127.0.0.1:1/"
        Dim commande As String = Path.Combine(file_dossier_param, "1.cmdll")
        File.WriteAllLines(commande, {Local("rapport.txt", "Rapport"), "/Dossiers", "alice"})
        Dim fenetre = Fenetre_de_transfert()
        Attendre(Function() fenetre.LlConnectError.Visible)
        Assert.True(File.Exists(commande))
        Assert.Equal(1, fenetre.DTGV_UPL.Rows.Count)
        Assert.NotEqual("", fenetre.StatusTextGauche2.Text)
    End Sub

End Class
