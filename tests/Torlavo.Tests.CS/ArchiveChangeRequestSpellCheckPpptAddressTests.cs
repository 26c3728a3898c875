using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using Newtonsoft.Json.Linq;
using SupportDesk;
using Torlavo.Controles.DemandeModification.Forms;
using Torlavo.Controles.DemandeModification.Models;
using Torlavo.Controles.DemandeModification.Services;
using Torlavo.ExtensionsBasiques.Pppt.Impression;
using Torlavo.ExtensionsControles;
using Torlavo.Fonction_Communes;
using Torlavo.Fonction_Communes.CS.Adresses;
using Torlavo.SpellCheck;
using Xunit;
using ZipArchive = Torlavo.ExtensionsBasiques.Archive.Archive;

namespace Torlavo.Tests.CS
{
    /// <summary>
    /// Parts 013, 023, 028 and 037: archives (028 over the ZipForge stand-in), change requests (013), spell checking
    /// (023 over the NHunspell stand-in), the PPPT report model (028, read from examples/RapportEtControles' export)
    /// and the address box (037, against the address stand-in stubs/AdresseBAN).
    /// </summary>
    public class ArchiveChangeRequestSpellCheckPpptAddressTests : IDisposable
    {
        // The support-desk stand-in, on a free port of 127.0.0.1 named by the setting ZendeskService reads.
        static readonly Lazy<SupportDeskServer> desk = new Lazy<SupportDeskServer>(() =>
        {
            var l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            int port = ((IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();
            Environment.SetEnvironmentVariable("TORLAVO_SUPPORT_DESK", "http://127.0.0.1:" + port + "/api/v2/");
            return new SupportDeskServer("http://127.0.0.1:" + port + "/");
        });

        readonly string dir = Path.Combine(Path.GetTempPath(), "archive-change-request-" + Guid.NewGuid().ToString("N"));

        public ArchiveChangeRequestSpellCheckPpptAddressTests() { Directory.CreateDirectory(dir); }

        public void Dispose() { try { Directory.Delete(dir, true); } catch (IOException) { } }

        [Fact]
        public void ArchiveIsMadeAndReadBack()
        {
            string zip = Path.Combine(dir, "sauvegarde", "dossier.zip");
            string source = Path.Combine(dir, "releve.txt");
            File.WriteAllText(source, "pièce 1 : 12,5 m²");
            ZipArchive.AddFileToEncryptedZip(zip, source, "Releves");
            ZipArchive.SetFileContent(zip, "notes.txt", "première version", Encoding.UTF8);
            ZipArchive.SetFileContent(zip, "notes.txt", "seconde version", Encoding.UTF8);

            Assert.Equal(new[] { "releve.txt" }, ZipArchive.GetFileNames(zip, "Releves"));
            Assert.Equal(new[] { "seconde version" }, ZipArchive.GetFileContent(zip, "notes.txt"));
            Assert.True(ZipArchive.FileExists(zip, "NOTES.TXT"));
            string sortie = Path.Combine(dir, "sortie");
            ZipArchive.DecryptAndExtractZip(zip, sortie);
            Assert.Equal("pièce 1 : 12,5 m²", File.ReadAllText(Path.Combine(sortie, "Releves", "releve.txt")));
            // The entries are stored encrypted: without the password they can't be read.
            using (var z = Ionic.Zip.ZipFile.Read(zip))
                Assert.All(z.Entries, e => Assert.True(e.UsesEncryption));
        }

        [Fact]
        public void BrokenArchiveIsSetAsideAndAFreshOneStarts()
        {
            string zip = Path.Combine(dir, "casse.zip");
            File.WriteAllText(zip, "pas une archive");
            File.WriteAllText(zip + ".old.1", "déjà là");

            Assert.Empty(ZipArchive.GetFileNames(zip, null));
            Assert.False(File.Exists(zip));
            Assert.Equal("pas une archive", File.ReadAllText(zip + ".old.2"));

            ZipArchive.SetFileContent(zip, "a.txt", "neuf", Encoding.UTF8);
            Assert.Equal(new[] { "a.txt" }, ZipArchive.GetArchiveItems(zip).Select(i => i.FileName));
        }
    
        [Fact]
        public void ChangeRequestWithItsScreenshotReachesTheSupportDesk()
        {
            _ = desk.Value;
            var request = new ModificationRequest
            {
                Description = "Le bouton Enregistrer ne répond plus", TicketType = "incident", Email = "diag@cabinet.example",
                WorkstationName = "POSTE-1", SoftwareVersion = "4.2", ScreenshotJpeg = new byte[] { 0xFF, 0xD8, 1, 2, 3, 0xFF, 0xD9 }
            };
            long id;
            using (var service = new ZendeskService())
            {
                string token = service.UploadAttachmentAsync(request.ScreenshotJpeg, "capture.jpg").Result;
                id = service.CreateTicketAsync(request, token).Result;
            }
            SupportDeskServer.Ticket ticket = desk.Value.Tickets.Single(t => t.Id == id);
            Assert.Equal(request.ScreenshotJpeg, ticket.Attachments.Single());
            Assert.StartsWith("Le bouton Enregistrer ne répond plus", (string)ticket.Body["comment"]["body"]);
            Assert.Contains("Poste : POSTE-1", (string)ticket.Body["comment"]["body"]);
            Assert.Equal("[Demande modif] diag@cabinet.example – v4.2", (string)ticket.Body["subject"]);
            Assert.Equal("incident", (string)ticket.Body["type"]);
        }

        [Fact]
        public void RefusedTicketSurfacesTheDesksDetails()
        {
            _ = desk.Value;
            using (var service = new ZendeskService())
            {
                var ex = Assert.Throws<AggregateException>(() => service.CreateTicketAsync(new ModificationRequest(), "jeton-inconnu").Wait());
                string message = ex.InnerException.Message;
                Assert.Contains("(422 ", message);
                Assert.Contains("• comment.uploads : Pièce jointe inconnue : jeton-inconnu", message);
            }
        }

        static Control Ctl(Form f, string nom) => f.Controls.Find(nom, true).Single();

        /// <summary>Runs the action, closing each message box it opens; the texts of the boxes.</summary>
        static List<string> Boites(Action action)
        {
            var textes = new List<string>();
            var minuteur = new System.Windows.Forms.Timer { Interval = 100 };
            minuteur.Tick += (o, e) =>
            {
                foreach (Form boite in Application.OpenForms.Cast<Form>().Where(f => f.Modal).ToList())
                {
                    textes.Add((string)boite.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(boite));
                    boite.Close();
                }
            };
            minuteur.Start();
            action();
            minuteur.Stop();
            return textes;
        }

        [Fact]
        public void ChangeRequestIsRefusedWithoutADescriptionOrAScreenshot()
        {
            using (var demande = new FrmDemandeModification())
            {
                demande.Show();
                var envoyer = (Button)Ctl(demande, "_btnEnvoyer");
                Assert.Equal(new[] { "Vous devez expliquer votre demande de modification" }, Boites(envoyer.PerformClick));
                Ctl(demande, "_description").Text = "Le bouton Enregistrer ne répond plus";
                Assert.Equal(new[] { "Vous devez joindre une capture d'écran" }, Boites(envoyer.PerformClick));
                Assert.True(envoyer.Enabled);
            }
        }

        [Fact]
        public void AnIncidentsOutlineFillsAnEmptyDescriptionAndStillCountsAsEmpty()
        {
            using (var demande = new FrmDemandeModification())
            {
                demande.Show();
                var type = (ComboBox)Ctl(demande, "_cmbType");
                var description = Ctl(demande, "_description");
                type.SelectedItem = "Incident";
                Assert.StartsWith("Description : " + Environment.NewLine + Environment.NewLine + "Module concerné : ", description.Text);
                Assert.Equal(new[] { "Vous devez expliquer votre demande de modification" }, Boites(((Button)Ctl(demande, "_btnEnvoyer")).PerformClick));
                type.SelectedItem = "Question";
                Assert.Equal("", description.Text);
                description.Text = "Description : plantage à l'ouverture";
                type.SelectedItem = "Incident";
                Assert.Equal("Description : plantage à l'ouverture", description.Text);
            }
        }

        /// <summary>The client base of the spell checker: a folder holding a copy of 023's dictionaries.</summary>
        string BaseDictionnaires()
        {
            string dictionnaires = Path.Combine(dir, "Dictionnaires");
            Directory.CreateDirectory(dictionnaires);
            foreach (string fichier in Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Dictionnaires"), "fr_FR.*"))
                File.Copy(fichier, Path.Combine(dictionnaires, Path.GetFileName(fichier)));
            Mdp_Environnement_Logiciel.Ref_Variables_programme.Repertoire_base_Clients = dir;
            return Path.Combine(dictionnaires, "custom.txt");
        }

        [Fact]
        public void WordIsCheckedWithSuggestionsAndAWordAddedIsAcceptedAfterwards()
        {
            string custom = BaseDictionnaires();
            var correcteur = SpellCheckerManager.Instance;
            Assert.True(correcteur.IsValid("maisons"));
            Assert.False(correcteur.IsValid("maisson"));
            Assert.Contains("maison", correcteur.Suggestions("maisson"));
            Assert.False(correcteur.IsValid("Torlavo"));
            correcteur.Add("Torlavo");
            Assert.True(correcteur.IsValid("Torlavo"));
            Assert.Contains("Torlavo", File.ReadAllLines(custom));
        }

        [Fact]
        public void TheCustomListEditedOnDiskIsReadAgainWithItsIgnoredWords()
        {
            string custom = BaseDictionnaires();
            var correcteur = SpellCheckerManager.Instance;
            Assert.False(correcteur.IsValid("Zalmerix"));
            File.WriteAllLines(custom, new[] { "Zalmerix", "", "*Jalvitia" });
            File.SetLastWriteTime(custom, DateTime.Now.AddMinutes(1));
            Assert.True(correcteur.IsValid("Zalmerix"));
            Assert.True(correcteur.IsValid("Jalvitia"));
            Assert.False(correcteur.IsValid("jalvitia"));
            correcteur.Ignore("Melvitec");
            Assert.Equal(new[] { "Zalmerix", "*Jalvitia", "*Melvitec" }, File.ReadAllLines(custom));
        }

        /// <summary>The PPPT export of examples/RapportEtControles, changed as asked, read as the printing reads it.</summary>
        static ImpressionPppt Pppt(Action<JObject> changer = null)
        {
            var json = JObject.Parse(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "pppt-exemple.json")));
            changer?.Invoke(json);
            return ImpressionPppt.Lire(json.ToString());
        }

        [Fact]
        public void ReportModelIsFilledAndPrintedAsItsCodePrintsIt()
        {
            RapportPppt rapport = RapportPppt.Construire(Pppt(), new DateTime(2025, 6, 1));
            var copro = rapport.Copropriete.Balises.ToDictionary(b => b.Key, b => b.Value);
            Assert.Equal("Syndicat Les Tilleuls", copro["li_ppt_copro_nom"]);
            // The favourite scenario of building A: 2 500 € + 10 % and 120 × 85 € + 10 %.
            Assert.Equal("13 970,00 €", copro["li_ppt_budget_total"]);
            Assert.Equal("• Bâtiment A - PG04 : Portail (T5 / N1)\r\n• Diagnostic à renouveler : DPE collectif - validité 01/03/2021", copro["li_ppt_points_vigilance"]);
            Assert.Equal(new[] { "B01", "B02" }, rapport.Immeubles.Select(b => b.Code));
            TableauRapport etat = rapport.Immeubles[0].Tableaux.Single(t => t.Code == "PptB0105");
            Assert.Equal(new[] { "PG04 : Portail", "", "Mauvais", "Remplacement du portail", "2 750,00 €", "T5", "N1", "" }, etat.Lignes[0].Cellules.Select(c => c.Texte));
            Assert.Equal(new[] { "Aucune donnée renseignée." }, rapport.Immeubles[1].Tableaux.Single(t => t.Code == "PptB0205").Lignes.Single().Cellules.Select(c => c.Texte));

            // The detailed report inserts each building's works, priced, and its register.
            RapportPppt complet = RapportPppt.Construire(Pppt(), new DateTime(2025, 6, 1), true);
            var travaux = (GrilleGeneree)complet.Immeubles[0].Insertions.Single(i => i.Repere == "li_ppt_B01_etat_technique").Blocs[1];
            Assert.Equal(new[] { "Poste", "Désignation", "État", "Classement", "Niveau", "Travaux", "Prix" }, travaux.Entetes);
            Assert.Equal(new[] { "2 750,00 € TTC", "11 220,00 € TTC", "48 000,00 € TTC" }, travaux.Lignes.Select(l => l.Cellules.Last().Texte));
            Assert.Equal(new[] { "photo-facade", "img-synthese-1" }, complet.Images);
        }

        [Fact]
        public void PpptThatCantBeReadIsRefusedWithItsReason()
        {
            Assert.Contains("n'est pas un JSON exploitable", Assert.Throws<PppAnomalieException>(() => ImpressionPppt.Lire("{ pas du JSON")).Message);
            var erreur = Assert.Throws<PppAnomalieException>(() => Pppt(j => j["copropriete"]["instance"]["version"] = "COPRO-9"));
            Assert.Contains("introuvable pour la version \"COPRO-9\"", erreur.Message);
        }

        [Fact]
        public void ASectionLeftOutOfAFormIsPrintedEmptyAndTheOthersAsEntered()
        {
            ImpressionPppt impression = Pppt(j => j["copropriete"]["instance"]["corps"]["sections"][2].Remove());
            Assert.Empty(impression.Copropriete.Section("ADMIN_COMMENTAIRE_COPRO").Lignes);
            var copro = RapportPppt.Construire(impression, new DateTime(2025, 6, 1)).Copropriete.Balises.ToDictionary(b => b.Key, b => b.Value);
            Assert.Equal("Syndicat Les Tilleuls", copro["li_ppt_copro_nom"]);
        }

        [Fact]
        public void WorksWithoutAPostAreLeftOutAndAColumnWithoutVatSumsPricesExcludingTax()
        {
            ImpressionPppt impression = Pppt(j =>
            {
                j["modeles"][2]["sections"][0]["columns"].Last["col"]["description"] = "3pt-field| displayStyle::travaux-json withTva::false";
                j["copropriete"]["immeubles"][0]["scenarios"][1]["instance"]["corps"]["sections"][0]["values"][0]["fields"][0]["current"] = " ";
            });
            ScenarioPppt essentiel = impression.Immeubles[0].ScenarioRetenu;
            Assert.Equal("Essentiel", essentiel.Nom);
            Assert.Equal(new[] { "TO02" }, essentiel.Postes.Select(p => p.Poste));
            Assert.Equal(10200m, essentiel.Total);
        }

        /// <summary>The address stand-in on a free port, named by the setting AdresseHelper reads.</summary>
        static Process ServeurAdresses()
        {
            string depot = AppDomain.CurrentDomain.BaseDirectory;
            while (!File.Exists(Path.Combine(depot, "Torlavo.sln")))
                depot = Path.GetDirectoryName(depot);
            var serveur = Process.Start(new ProcessStartInfo("python3", "\"" + Path.Combine(depot, "stubs", "AdresseBAN", "server.py") + "\" --port 0") { UseShellExecute = false, RedirectStandardOutput = true });
            Environment.SetEnvironmentVariable("TORLAVO_BAN_URL", "http://127.0.0.1:" + serveur.StandardOutput.ReadLine() + "/");
            return serveur;
        }

        /// <summary>Types a text in the address box of a new window, as the user does; its suggestions once shown (or none after 3 s).</summary>
        static ListBox Saisir(Form fenetre, TextBox adresse, string texte)
        {
            fenetre.Show();
            adresse.Text = texte;
            typeof(Control).GetMethod("OnKeyUp", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(adresse, new object[] { new KeyEventArgs(Keys.A) });
            ListBox liste = null;
            for (DateTime limite = DateTime.Now.AddSeconds(3); DateTime.Now < limite && (liste == null || !liste.Visible); Thread.Sleep(20))
            {
                Application.DoEvents();
                liste = fenetre.Controls.OfType<ListBox>().FirstOrDefault();
            }
            return liste != null && liste.Visible ? liste : null;
        }

        [Fact]
        public void AddressBoxCompletesAnAddressFromTheAddressServer()
        {
            Process serveur = ServeurAdresses();
            try
            {
                using (var fenetre = new Form())
                {
                    TextBox adresse = new TextBox { Name = "Txt_Adresse", Width = 300 }, cp = new TextBox { Top = 80 };
                    var ville = new ComboBox { Top = 110 };
                    fenetre.Controls.AddRange(new Control[] { adresse, cp, ville });
                    string cpAuRemplissage = null;
                    new TextBoxAdresseAutoComplete().Initialize(adresse, cp, ville, () => cpAuRemplissage = cp.Text);
                    ListBox suggestions = Saisir(fenetre, adresse, "12 rue de la pa");
                    Assert.Equal(new[] { "12 Rue de la Paix 75002 Paris" }, suggestions.Items.Cast<BanModel>().Select(b => b.Label));
                    typeof(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(suggestions, new object[] { new KeyEventArgs(Keys.Enter) });
                    Assert.Equal(new[] { "12 Rue de la Paix", "75002", "PARIS", "75002" }, new[] { adresse.Text, cp.Text, ville.Text, cpAuRemplissage });
                    Assert.False(suggestions.Visible);
                }
            }
            finally { serveur.Kill(); }
        }

        [Fact]
        public void AddressBoxDoesNotSearchAgainForTheAddressChosenFromItsList()
        {
            Process serveur = ServeurAdresses();
            try
            {
                using (var fenetre = new Form())
                {
                    var adresse = new TextBox { Width = 300 };
                    fenetre.Controls.Add(adresse);
                    new TextBoxAdresseAutoComplete().Initialize(adresse, null, null, null);
                    ListBox suggestions = Saisir(fenetre, adresse, "12 rue de la pa");
                    typeof(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(suggestions, new object[] { new KeyEventArgs(Keys.Enter) });
                    // The Enter key is released in the address box, which the choice has focused.
                    typeof(Control).GetMethod("OnKeyUp", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(adresse, new object[] { new KeyEventArgs(Keys.Enter) });
                    for (DateTime limite = DateTime.Now.AddSeconds(2); DateTime.Now < limite; Thread.Sleep(20))
                        Application.DoEvents();
                    Assert.Equal("12 Rue de la Paix 75002 Paris", adresse.Text);
                    Assert.False(suggestions.Visible);
                }
            }
            finally { serveur.Kill(); }
        }

        [Fact]
        public void AddressBoxShowsAtMostTheSettingsCountOfResultsAndNoneWhenItIsZero()
        {
            Process serveur = ServeurAdresses();
            var configuration = (C_Configuration_Var)Mdp_Environnement_Logiciel.Ref_Config;
            try
            {
                configuration.BAN_NbResultats = 2;
                using (var fenetre = new Form())
                {
                    var adresse = new TextBox { Width = 300 };
                    fenetre.Controls.Add(adresse);
                    new TextBoxAdresseAutoComplete().Initialize(adresse, null, null, null);
                    Assert.Equal(new[] { "12 Rue de la Paix 75002 Paris", "14 Rue de la Paix 75002 Paris" },
                        Saisir(fenetre, adresse, "rue de la paix").Items.Cast<BanModel>().Select(b => b.Label));
                }
                configuration.BAN_NbResultats = 0;
                using (var fenetre = new Form())
                {
                    var adresse = new TextBox { Width = 300 };
                    fenetre.Controls.Add(adresse);
                    new TextBoxAdresseAutoComplete().Initialize(adresse, null, null, null);
                    Assert.Null(Saisir(fenetre, adresse, "place bellecour"));
                }
            }
            finally
            {
                configuration.BAN_NbResultats = 4;
                serveur.Kill();
            }
        }
    }
}
