using System;
using System.IO;
using System.Linq;
using System.Text;
using Xunit;
using ZipArchive = Torlavo.ExtensionsBasiques.Archive.Archive;

namespace Torlavo.Tests.Issue15
{
    /// <summary>Parts 013, 023, 028 and 037: archives (028 over the ZipForge stand-in), change requests (013).</summary>
    public class Issue15Tests : IDisposable
    {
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
    }
}
