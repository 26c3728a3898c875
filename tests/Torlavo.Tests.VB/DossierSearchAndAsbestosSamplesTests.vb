Imports System.Data.SQLite
Imports System.Threading
Imports Torlavo.Fonction_Communes
Imports Torlavo.Virtualisation

''' <summary>
''' JalviTia's dossier search (033) and the asbestos samples sent to a laboratory and synchronised
''' (025), against the laboratory stand-in stubs/LaboAmiante/server.py started on a free port over a fresh folder.
''' </summary>
Public Class DossierSearchAndAsbestosSamplesTests
    Implements IDisposable

    Private ReadOnly racine As String = Path.Combine(Path.GetTempPath(), "recherche_dossiers_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly labo As String = Path.Combine(racine, "labo")
    Private ReadOnly clients As String = Path.Combine(racine, "clients")
    Private ReadOnly serveur As Process

    Public Sub New()
        Directory.CreateDirectory(labo)
        Directory.CreateDirectory(clients)
        File.WriteAllText(Path.Combine(labo, "laboratoires.json"), "[{""Nom_Labo_Amiante_API"": ""Labo Nord"", ""Cle_API_Laboratoire"": ""CLE-NORD"", ""Nom_contact_Labo"": ""Leroy"", ""CLIENT_SIREN_LAB_ACCRED_MGR"": ""123456789""}]")
        Dim depot As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(depot, "Torlavo.sln"))
            depot = Path.GetDirectoryName(depot)
        Loop
        serveur = Process.Start(New ProcessStartInfo("python3", $"""{Path.Combine(depot, "stubs", "LaboAmiante", "server.py")}"" --root ""{labo}"" --port 0") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' The settings: the laboratory service's address, the client folder (where the samples' base is kept).
        Environment.SetEnvironmentVariable("TORLAVO_LABO_AMIANTE", "http://127.0.0.1:" & serveur.StandardOutput.ReadLine() & "/")
        Mdp_Environnement_Logiciel.Ref_Variables_programme.Repertoire_base_Clients = clients
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        serveur.Kill()
        Directory.Delete(racine, True)
    End Sub

    Private Shared Sub Attendre(ByVal fini As Func(Of Boolean))
        Dim limite As Date = Date.Now.AddSeconds(30)
        Do Until fini() OrElse Date.Now > limite
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    ' An order of the laboratory for these samples, as the sending frame builds it, sent and kept.
    Private Sub Envoyer(ParamArray ids As Integer())
        Dim commande As New C_Commande_Labo("", "Labo Nord", "CLE-NORD", "", "Labo Nord", "123456789", "LIC-123456789", "")
        For Each id In ids
            commande.Liste_commande_prelevement.Add(New C_Commande_Prelevement(2, id))
        Next
        C_prelevement_Labo.Enregistrer_commande(clients, C_Labo_Amiante_Gestion_Amiante.Envoyer_commande(commande, Newtonsoft.Json.JsonConvert.SerializeObject(commande)))
    End Sub

    <Fact>
    Public Sub JalviTia_cherche_les_dossiers_du_repertoire_donne()
        For Each nom In {"D42_Martin", "D43_Durand", "Archives_2042"}
            Directory.CreateDirectory(Path.Combine(racine, "diag", nom))
        Next
        Dim trouves As New List(Of String)
        Dim minuterie As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler minuterie.Tick, Sub()
                                       Dim fenetre = Application.OpenForms.OfType(Of JalviTia.Frm_Recherche_Dossier)().FirstOrDefault()
                                       If fenetre Is Nothing Then Return
                                       minuterie.Stop()
                                       fenetre.Txt_Recherche.Text = "42"
                                       trouves.AddRange(fenetre.Lst_Dossiers.Items.Cast(Of String)())
                                       fenetre.Close()
                                   End Sub
        minuterie.Start()
        ' As the program is started: one argument, its segments separated by |||GO_TO|||, the folder ending in "\".
        JalviTia.ModuleMain.Main({"Torlavo_Rdoss|||GO_TO|||rep=" & Path.Combine(racine, "diag") & "\|||GO_TO|||MDP_GENERAL=x|||GO_TO|||"})
        Assert.Equal({"Archives_2042", "D42_Martin"}, trouves)
    End Sub

    <Fact>
    Public Sub La_recherche_ignore_la_casse_et_un_repertoire_absent_ne_donne_rien()
        Directory.CreateDirectory(Path.Combine(racine, "diag", "Dossier_DUPONT"))
        Assert.Equal({"Dossier_DUPONT"}, JalviTia.Frm_Recherche_Dossier.Rechercher_dossiers(Path.Combine(racine, "diag"), "dupont"))
        Assert.Empty(JalviTia.Frm_Recherche_Dossier.Rechercher_dossiers(Path.Combine(racine, "absent"), ""))
    End Sub

    <Fact>
    Public Sub Les_prelevements_du_dossier_sont_envoyes_au_laboratoire()
        Dim fenetre As New Torlavo.mAmiPostLabo.FrameAmiante_Envoi_Prelevement(New List(Of Integer) From {12, 13})
        fenetre.Show()
        ' The only laboratory of the service is chosen at load.
        Assert.Equal("Labo Nord", fenetre.Cmb_API_Laboratoire.Text)
        fenetre.BLL_NomInstit.Text = "Cabinet Diag"
        fenetre.Btn_Transmettre.PerformClick()
        fenetre.Close()
        ' The order's trace beside the program, then the order as the laboratory took it.
        Dim trace As String = Application.StartupPath & "\commande_envoyée_à_Gestion_Amiante_via_API_" & Today.ToShortDateString.Replace("/", "_") & ".trclie"
        Assert.Contains("Cabinet Diag", File.ReadAllText(trace))
        File.Delete(trace)

        Dim commande = Newtonsoft.Json.Linq.JObject.Parse(File.ReadAllText(Path.Combine(labo, "commandes", "1.json")))
        Assert.Equal({"12", "13"}, commande("references").Select(Function(r) r.ToString()))
        Assert.Equal("Cabinet Diag", commande("commande")("Nom_du_client").ToString())
        Assert.Equal({"12/1", "13/1"}, C_prelevement_Labo.Charger_liste(clients).Select(Function(p) p.NumReference & "/" & p.Num_comm_site).OrderBy(Function(t) t))
    End Sub

    <Fact>
    Public Sub Un_laboratoire_refuse_une_cle_inconnue_et_rien_n_est_garde()
        Dim commande As New C_Commande_Labo("", "Labo Nord", "CLE-FAUSSE", "", "Labo Nord", "", "", "")
        commande.Liste_commande_prelevement.Add(New C_Commande_Prelevement(2, 12))
        Dim erreur = Assert.Throws(Of Net.WebException)(Function() C_Labo_Amiante_Gestion_Amiante.Envoyer_commande(commande, Newtonsoft.Json.JsonConvert.SerializeObject(commande)))
        Assert.Equal(Net.HttpStatusCode.Unauthorized, CType(erreur.Response, Net.HttpWebResponse).StatusCode)
        Assert.Empty(C_prelevement_Labo.Charger_liste(clients))
    End Sub

    <Fact>
    Public Sub La_synchronisation_lit_les_resultats_du_laboratoire()
        Envoyer(12, 13)
        Directory.CreateDirectory(Path.Combine(labo, "resultats"))
        File.WriteAllText(Path.Combine(labo, "resultats", "1.json"), "{""12"": ""Amiante chrysotile""}")

        Dim fenetre As New MelviTec.Frm_Amiante_Synchro({})
        fenetre.Show()
        fenetre.ActualisationManuelleToolStripMenuItem.PerformClick()
        Attendre(Function() fenetre.lvGestion.Rows.Count = 2)
        Dim lignes = fenetre.lvGestion.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CType(r.DataBoundItem, C_prelevement_Labo)).OrderBy(Function(p) p.NumReference).ToList()
        fenetre.Close()
        Assert.Equal({"Amiante chrysotile", ""}, lignes.Select(Function(p) p.Resultat))
        Assert.NotEqual("", lignes(0).DateResultat)
    End Sub

    <Fact>
    Public Sub La_synchronisation_automatique_ne_redemande_que_les_commandes_en_attente()
        Envoyer(12)
        Envoyer(20)
        Directory.CreateDirectory(Path.Combine(labo, "resultats"))
        File.WriteAllText(Path.Combine(labo, "resultats", "1.json"), "{""12"": ""Absence d'amiante""}")
        C_prelevement_Labo.Synchroniser(clients, False)
        ' The laboratory corrects order 1 and answers order 2: only the order still waiting is asked again.
        File.WriteAllText(Path.Combine(labo, "resultats", "1.json"), "{""12"": ""Amiante chrysotile""}")
        File.WriteAllText(Path.Combine(labo, "resultats", "2.json"), "{""20"": ""Absence d'amiante""}")
        C_prelevement_Labo.Synchroniser(clients, False)
        Assert.Equal({"12:Absence d'amiante", "20:Absence d'amiante"}, Resultats())
        ' A manual run asks for every order.
        C_prelevement_Labo.Synchroniser(clients, True)
        Assert.Equal({"12:Amiante chrysotile", "20:Absence d'amiante"}, Resultats())
    End Sub

    Private Function Resultats() As IEnumerable(Of String)
        Return C_prelevement_Labo.Charger_liste(clients).Select(Function(p) p.NumReference & ":" & p.Resultat).OrderBy(Function(t) t).ToList()
    End Function

    <Fact>
    Public Sub Les_requetes_de_synchronisation_selectionnent_les_prelevements_de_chaque_commande()
        Envoyer(12, 13)
        Envoyer(20)
        Dim prelevements = C_prelevement_Labo.Charger_liste(clients)
        Dim fenetre As New MelviTec.Frm_Amiante_Synchro({})
        ' One query per sample for each field whose name (kept to letters, digits and '_') holds an M; with
        ' several fields, sorted on the order number.
        _PARA_COMMANDE_NUMERO_DE_DOSSIER = "NumCommande;Date-Envoi"
        Dim requetes = fenetre.Fn_Construction_requete(False, prelevements, True)
        _PARA_COMMANDE_NUMERO_DE_DOSSIER = "NumCommande"
        fenetre.Dispose()
        Assert.Equal(3, requetes.Count)
        Assert.All(requetes, Sub(r) Assert.EndsWith(" ORDER BY SQLITE_prelevement_Labo.NumCommande DESC;", r))
        Using cnx As New SQLiteConnection("Data Source=" & Path.Combine(clients, "Base_DB_Amiante.db"))
            cnx.Open()
            Dim cmd As New SQLiteCommand(requetes(0), cnx)
            cmd.Parameters.AddWithValue("@Num_comm_site", prelevements(0).Num_comm_site)
            Dim lecteur = cmd.ExecuteReader()
            Dim n As Integer = 0
            While lecteur.Read()
                n += 1
            End While
            Assert.Equal(If(prelevements(0).Num_comm_site = "1", 2, 1), n)
        End Using
    End Sub
End Class
