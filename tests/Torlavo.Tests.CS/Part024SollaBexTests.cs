using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using SollaBex;
using Torlavo.ExtensionsBasiques.Pppt;
using Torlavo.Fonction_Communes.CS.Facturation;
using Xunit;

namespace Torlavo.Tests.Part024
{
    /// <summary>
    /// Part 024: TORLAVO Action Cloud (SollaBex) against the cloud stand-in stubs/CloudServer/server.py, started
    /// on a free port over a fresh folder; and the billing profile (Facturation).
    /// </summary>
    public class Part024SollaBexTests : IDisposable
    {
        readonly string racine = Path.Combine(Path.GetTempPath(), "cloud_" + Guid.NewGuid().ToString("N"));
        readonly Process serveur;
        readonly string dossiers;

        public Part024SollaBexTests()
        {
            Directory.CreateDirectory(Path.Combine(racine, "dossiers"));
            File.WriteAllText(Path.Combine(racine, "dossiers", "D42.json"), "{\"etat\": \"Diag en cours\"}");
            string depot = AppDomain.CurrentDomain.BaseDirectory;
            while (!File.Exists(Path.Combine(depot, "Torlavo.sln"))) depot = Path.GetDirectoryName(depot);
            string script = Path.Combine(depot, "stubs", "CloudServer", "server.py");
            serveur = Process.Start(new ProcessStartInfo("python3", $"\"{script}\" --root \"{racine}\" --port 0")
                { UseShellExecute = false, RedirectStandardOutput = true });
            dossiers = "http://127.0.0.1:" + serveur.StandardOutput.ReadLine() + "/dossiers/";
        }

        public void Dispose()
        {
            serveur.Kill();
            Directory.Delete(racine, true);
        }

        // The program's start, as its command line gives it: the dossier's link, then the transfer reason.
        [Fact]
        public void MainHandsTheDossierToTheCloudAndClosesTheWaitingWindow()
        {
            ModuleMain.Main(new[] { dossiers + "D42", "synchro" });
            Assert.Contains("\"transferts\": [\"synchro\"]", File.ReadAllText(Path.Combine(racine, "dossiers", "D42.json")));
            Assert.Empty(System.Windows.Forms.Application.OpenForms.OfType<Frm_Patienter>());
        }

        // As Main_Terrain shows it: the waiting window is up, in the program's language.
        [Fact]
        public void TheWaitingWindowShowsInTheProgramsLanguage()
        {
            var fenetre = new Frm_Patienter();
            fenetre.Traduction(Torlavo.Fonction_Communes.C_Langues_Logiciel.Langue_Programme);
            fenetre.afficher_formulaire = true;
            Assert.True(fenetre.Visible);
            Assert.Equal("Veuillez patienter...", fenetre.Label1.Text);
            fenetre.Close();
        }

        [Fact]
        public void AnUnknownDossierIsRefused()
        {
            Assert.Null(Mdl_Gestion_dossier.Main_Gestion_Dossier_cloud(dossiers + "D7", "synchro"));
        }

        // The account's JSON gives its creation date; before the pivot date the client is an old one, and
        // an old client without Torlavo Web may not bill.
        [Fact]
        public void TheAccountGivesItsBillingProfile()
        {
            CompteTorlavoWeb compte = CompteTorlavoWeb.Lire("{\"id_client\": 12, \"date_creation\": \"2019-03-01 10:00:00\"}");
            ProfilFacturation profil = ProfilFacturationCalcul.Determiner(compte, new DateTime(2027, 1, 1));
            Assert.Equal(ProfilFacturation.AncienClientSansTorlavoWeb, profil);
            Assert.True(ProfilFacturationCalcul.FacturationBloquee(profil));
        }

        [Fact]
        public void TheProfileRules()
        {
            var maintenant = new DateTime(2027, 1, 1);
            Assert.Null(CompteTorlavoWeb.Lire("{\"id_client\": 0}").IdClient);
            Assert.Null(CompteTorlavoWeb.Lire("pas du json"));
            Assert.Equal(ProfilFacturationCalcul.ParDefaut, ProfilFacturationCalcul.Determiner(new CompteTorlavoWeb(), maintenant));
            var recent = new CompteTorlavoWeb { DateCreation = ProfilFacturationCalcul.DatePivot };
            Assert.Equal(ProfilFacturation.ClientRecent, ProfilFacturationCalcul.Determiner(recent, maintenant));
            Assert.False(ProfilFacturationCalcul.FacturationBloquee(ProfilFacturation.ClientRecent));
            Assert.False(ProfilFacturationCalcul.FacturationBloquee(ProfilFacturation.AncienClientAvecTorlavoWeb));
            Assert.True(ProfilFacturationCalcul.FacturationBloquee(ProfilFacturation.ClientNonIdentifie));
            Assert.Equal(ProfilFacturation.AncienClientAvecTorlavoWeb, ProfilFacturationCalcul.DepuisValeurStockee(2));
            Assert.Equal(ProfilFacturationCalcul.ParDefaut, ProfilFacturationCalcul.DepuisValeurStockee(7));
        }

        // A brick counts from its creation while it is active (actif not 0) and not cancelled before the day.
        [Fact]
        public void ABrickIsActiveFromItsCreationUntilItsCancellation()
        {
            var jour = new DateTime(2027, 1, 1);
            var creee = new DateTime(2025, 1, 1);
            Assert.True(new BriqueTorlavoWeb { Actif = 1, DateCreation = creee, DateResiliation = jour }.EstActive(jour));
            Assert.False(new BriqueTorlavoWeb { Actif = 1, DateCreation = creee, DateResiliation = jour.AddDays(-1) }.EstActive(jour));
            Assert.False(new BriqueTorlavoWeb { Actif = 0, DateCreation = creee }.EstActive(jour));
            Assert.False(new BriqueTorlavoWeb { Actif = 1, DateCreation = jour.AddDays(1) }.EstActive(jour));
        }

        // The licence stays in force: with no serial number or no activation request it is not presented.
        [Fact]
        public void ALicenceWithoutItsKeyIsNotUsable()
        {
            Assert.False(new LicencePoste(" ", "DEMANDE", "1.0", "POSTE").IsUsable);
            Assert.False(new LicencePoste("SERIE", null, "1.0", "POSTE").IsUsable);
            Assert.True(new LicencePoste(" SERIE ", "DEMANDE", "1.0", "POSTE").IsUsable);
        }

        [Fact]
        public void AValidationAnswerWithAnErrorOrNoneIsNoAnswer()
        {
            Assert.Null(ValidationFacturationV4.Lire("null"));
            Assert.Null(ValidationFacturationV4.Lire("{\"erreur\": \"compte inconnu\"}"));
            Assert.True(ValidationFacturationV4.Lire("{\"info\": 3, \"rappel\": 0}").NonConformiteReconnue);
        }
    }
}
