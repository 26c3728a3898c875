''' <summary>
''' With several laboratories, 025's sending frame lets the user pick one and sends the order to it,
''' against the laboratory stand-in stubs/LaboAmiante/server.py started on a free port over a fresh folder.
''' </summary>
Public Class AsbestosLaboratoryChoiceTests
    Implements IDisposable

    Private ReadOnly racine As String = Path.Combine(Path.GetTempPath(), "choix_laboratoire_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly serveur As Process

    Public Sub New()
        Directory.CreateDirectory(racine)
        File.WriteAllText(Path.Combine(racine, "laboratoires.json"), "[{""Nom_Labo_Amiante_API"": ""Labo Nord"", ""Cle_API_Laboratoire"": ""CLE-NORD""}, {""Nom_Labo_Amiante_API"": ""Labo Sud"", ""Cle_API_Laboratoire"": ""CLE-SUD"", ""Nom_contact_Labo"": ""Garcia""}]")
        Dim depot As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(depot, "Torlavo.sln"))
            depot = Path.GetDirectoryName(depot)
        Loop
        serveur = Process.Start(New ProcessStartInfo("python3", $"""{Path.Combine(depot, "stubs", "LaboAmiante", "server.py")}"" --root ""{racine}"" --port 0") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Environment.SetEnvironmentVariable("TORLAVO_LABO_AMIANTE", "http://127.0.0.1:" & serveur.StandardOutput.ReadLine() & "/")
        Torlavo.Fonction_Communes.Mdp_Environnement_Logiciel.Ref_Variables_programme.Repertoire_base_Clients = racine
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        serveur.Kill()
        Directory.Delete(racine, True)
    End Sub

    <Fact>
    Public Sub Avec_plusieurs_laboratoires_la_commande_va_a_celui_choisi()
        Dim fenetre As New Torlavo.mAmiPostLabo.FrameAmiante_Envoi_Prelevement(New List(Of Integer) From {12})
        fenetre.Show()
        ' None is chosen for the user: the tabs wait for a choice, which the list lets the user make.
        Assert.False(fenetre.VTabControl1.Enabled)
        Assert.True(fenetre.Cmb_API_Laboratoire.Enabled)
        fenetre.Cmb_API_Laboratoire.SelectedIndex = 1
        Assert.True(fenetre.VTabControl1.Enabled)
        Assert.Equal("Garcia", fenetre.TxtNomA.Text)
        fenetre.Btn_Transmettre.PerformClick()
        fenetre.Close()
        File.Delete(Application.StartupPath & "\commande_envoyée_à_Gestion_Amiante_via_API_" & Today.ToShortDateString.Replace("/", "_") & ".trclie")

        Dim commande = Newtonsoft.Json.Linq.JObject.Parse(File.ReadAllText(Path.Combine(racine, "commandes", "1.json")))
        Assert.Equal("CLE-SUD", commande("commande")("Cle_API_Laboratoire").ToString())
    End Sub
End Class
