using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using SupportDesk;
using Torlavo.Controles.DemandeModification.Models;
using Torlavo.Controles.DemandeModification.Services;
using Xunit;
using ZipArchive = Torlavo.ExtensionsBasiques.Archive.Archive;

namespace Torlavo.Tests.Issue15
{
    /// <summary>Parts 013, 023, 028 and 037: archives (028 over the ZipForge stand-in), change requests (013).</summary>
    public class Issue15Tests : IDisposable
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

        readonly string dir = Path.Combine(Path.GetTempPath(), "issue15-" + Guid.NewGuid().ToString("N"));

        public Issue15Tests() { Directory.CreateDirectory(dir); }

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
    }
}
