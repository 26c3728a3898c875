Imports System.Threading
Imports Torlavo.MsOutlook
Imports Torlavo.Param
Imports Torlavo.Virtualisation
Imports Torlavo.Mise_a_jour
Imports Torlavo.Fonction_LDiag

''' <summary>
''' Parts 003 and 022 (issue 7): the settings screens; the Outlook mail through the Outlook stand-in (stubs/Outlook),
''' whose sent mails land as .eml files in the outbox folder of the setting TORLAVO_BOITE_ENVOI; the updater against
''' the update server stand-in (stubs/UpdateServer/server.py), started on a free port over a fresh folder; the
''' activation window against the licence server stand-in (stubs/LicenceServer/server.py), which refuses every licence.
''' </summary>
Public Class Issue07Tests
    Implements IDisposable

    Private ReadOnly dossier As String = Path.Combine(Path.GetTempPath(), "issue07_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(dossier)
        Environment.SetEnvironmentVariable("TORLAVO_BOITE_ENVOI", Path.Combine(dossier, "envoi"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(dossier, True)
    End Sub

    <Fact>
    Public Sub Un_mail_part_par_Outlook_avec_sa_piece_jointe()
        Dim rapport As String = Path.Combine(dossier, "rapport.pdf")
        File.WriteAllText(rapport, "%PDF-1.4 rapport")
        Dim mail As New ClassEmail("client@example.org", "Rapport de repérage", "Veuillez trouver le rapport ci-joint.", New List(Of String) From {rapport}, 1)
        mail.Envoi()
        Dim eml As String = File.ReadAllText(Directory.GetFiles(Path.Combine(dossier, "envoi"), "*.eml").Single())
        Assert.Contains("To: client@example.org", eml)
        Assert.Contains("rapport.pdf", eml)
    End Sub

    <Fact>
    Public Sub Les_ecrans_de_parametres_montrent_la_fiche_et_enregistrent_ce_qui_change()
        Dim labo As New C_Donnees_Labo_Amiante With {.nom = "Labo Est", .COFRAQ = "1-2345", .adresse = "3 rue des Lilas", .CP_VILLE = "67000 Strasbourg"}
        Using ecran As New FrameParam_LaboAmiante(labo)
            ecran.Show()
            Assert.Equal("1-2345", ecran.Txt_BD_Labo_Amiante_CofraqSiret.Text)
            ecran.Txt_BD_Labo_Amiante_Adresse.Text = "5 rue des Roses"
            ecran.Btn_Valider.PerformClick()
            Assert.Equal("5 rue des Roses", labo.adresse)
            Assert.Equal("Labo Est", labo.nom)
        End Using

        Dim appareil As New C_Donnees_Appareils_CREP With {.nom = "XRF 1", .num_serie = "S-77"}
        Dim ecran_appareil As New FrameParam_Appareil_Plomb(appareil)
        ecran_appareil.Show()
        Assert.Equal("S-77", ecran_appareil.Txt_BD_Appareil_NumSerie.Text)
        ecran_appareil.Txt_BD_Appareil_Etalon.Text = "E-9"
        ecran_appareil.Btn_Valider_et_fermer.PerformClick()
        Assert.Equal("E-9", appareil.Etalon)
        Assert.True(ecran_appareil.IsDisposed)
    End Sub

    Private Function Demarrer_serveur_de_mise_a_jour(ByVal racine As String) As Process
        Dim depot As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(depot, "Torlavo.sln"))
            depot = Path.GetDirectoryName(depot)
        Loop
        Dim serveur As Process = Process.Start(New ProcessStartInfo("python3", $"""{Path.Combine(depot, "stubs", "UpdateServer", "server.py")}"" --root ""{racine}""") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Environment.SetEnvironmentVariable("TORLAVO_MAJ_SERVEUR", "http://127.0.0.1:" & serveur.StandardOutput.ReadLine() & "/")
        Return serveur
    End Function

    ' As the updater is started: Main_Outil_MAJ_Init with the folder to bring up to date, on its own UI thread;
    ' returns the report once the window shows one, then closes the window.
    Private Shared Function Mettre_a_jour(ByVal local As String) As Frm_MAJ_Fichiers_Manquants
        Dim outil As New Thread(Sub() Mdl_Main.Main_Outil_MAJ_Init({local})) With {.IsBackground = True}
        outil.SetApartmentState(ApartmentState.STA)
        Mdl_Main._fram_MAJ_Fichiers_Manquants = Nothing
        outil.Start()
        Dim limite As Date = Date.Now.AddSeconds(30)
        Do Until Date.Now > limite OrElse (Mdl_Main._fram_MAJ_Fichiers_Manquants IsNot Nothing AndAlso
            (Mdl_Main._fram_MAJ_Fichiers_Manquants.StatusTextGauche1.Text <> "" OrElse Mdl_Main._fram_MAJ_Fichiers_Manquants.LlConnectSuccess.Visible))
            Thread.Sleep(50)
        Loop
        Dim fenetre As Frm_MAJ_Fichiers_Manquants = Mdl_Main._fram_MAJ_Fichiers_Manquants
        fenetre.Invoke(Sub() fenetre.Close())
        Assert.True(outil.Join(TimeSpan.FromSeconds(10)))
        Return fenetre
    End Function

    <Fact>
    Public Sub La_mise_a_jour_telecharge_ce_qui_manque_ou_a_change_et_le_rapporte()
        Dim racine As String = Path.Combine(dossier, "serveur")
        Directory.CreateDirectory(Path.Combine(racine, "fichiers", "modeles"))
        File.WriteAllText(Path.Combine(racine, "fichiers", "modeles", "rapport.docx"), "modèle v2")
        File.WriteAllText(Path.Combine(racine, "fichiers", "aide.pdf"), "aide")
        File.WriteAllText(Path.Combine(racine, "fichiers", "nouveau.txt"), "nouveau")
        File.WriteAllText(Path.Combine(racine, "fichiers", "exclu.txt"), "exclu")
        File.WriteAllText(Path.Combine(racine, "liste_options.json"), "{""exclu.txt"": {""exclus_telechargement"": true}}")
        Dim local As String = Path.Combine(dossier, "programme")
        Directory.CreateDirectory(Path.Combine(local, "modeles"))
        File.WriteAllText(Path.Combine(local, "modeles", "rapport.docx"), "modèle v1")
        File.WriteAllText(Path.Combine(local, "aide.pdf"), "aide")
        Dim serveur As Process = Demarrer_serveur_de_mise_a_jour(racine)
        Try
            Dim fenetre As Frm_MAJ_Fichiers_Manquants = Mettre_a_jour(local)
            Assert.Equal("2 fichiers téléchargés avec succès", fenetre.StatusTextGauche1.Text)
            Assert.Equal(2, fenetre.DTGV_UPL.Rows.Count)
            Assert.Equal("modèle v2", File.ReadAllText(Path.Combine(local, "modeles", "rapport.docx")))
            Assert.Equal("nouveau", File.ReadAllText(Path.Combine(local, "nouveau.txt")))
            Assert.False(File.Exists(Path.Combine(local, "exclu.txt")))

            ' Everything is now as on the server: nothing more is fetched.
            fenetre = Mettre_a_jour(local)
            Assert.Equal(0, fenetre.DTGV_UPL.Rows.Count)
            Assert.StartsWith("Vérification terminée", fenetre.StatusTextGauche1.Text)
        Finally
            serveur.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub Sans_serveur_de_mise_a_jour_la_connexion_impossible_est_signalee()
        Dim serveur As Process = Demarrer_serveur_de_mise_a_jour(Path.Combine(dossier, "absent"))
        serveur.Kill()
        serveur.WaitForExit()
        Dim fenetre As Frm_MAJ_Fichiers_Manquants = Mettre_a_jour(dossier)
        Assert.StartsWith("Connexion au serveur de mise à jour impossible", fenetre.LlConnectSuccess.Text)
        Assert.Equal(0, fenetre.DTGV_UPL.Rows.Count)
    End Sub

    <Fact>
    Public Sub Une_licence_inconnue_est_refusee_par_l_ecran_d_activation()
        Dim depot As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(depot, "Torlavo.sln"))
            depot = Path.GetDirectoryName(depot)
        Loop
        Dim serveur As Process = Process.Start(New ProcessStartInfo("python3", $"""{Path.Combine(depot, "stubs", "LicenceServer", "server.py")}""") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Environment.SetEnvironmentVariable("TORLAVO_LICENCE_SERVEUR", "http://127.0.0.1:" & serveur.StandardOutput.ReadLine() & "/")
        Try
            Using ecran As New Frm_ActivationV3
                ecran.Show()
                Assert.False(ecran.btn_continuer.Enabled)
                ecran.TextSerie1.Text = "abcd" : ecran.TextSerie2.Text = "EFGH" : ecran.TextSerie3.Text = "IJKL"
                ecran.TextSerie4.Text = "MNOP" : ecran.TextSerie5.Text = "QRST"
                ecran.btn_chercher_serie.PerformClick()
                Assert.Equal("/licence?serie=ABCD-EFGH-IJKL-MNOP-QRST", serveur.StandardOutput.ReadLine())
                Assert.False(ecran.btn_continuer.Enabled)
                Assert.False(ecran.pic_num_serie_valide.Visible)
                Assert.Equal("Numéro de série inconnu : la licence est refusée.", ecran.TextDescription.Text)
                Assert.Equal("", C_CGlicencePersonnalise.Num_serie)
            End Using
        Finally
            serveur.Kill()
        End Try
    End Sub

End Class
