using System;
using System.IO;
using RalsaLin.PDF.TextEngine;
using Xunit;
using ZipArchive = Torlavo.ExtensionsBasiques.Archive.Archive;

namespace Torlavo.Tests.CS
{
    /// <summary>
    /// A harmless mistake ends in the result the code promises, not in an exception: a name not in an archive
    /// (028), an RTF file that is missing (020).
    /// </summary>
    public class MissingArchiveEntryAndRtfFileTests : IDisposable
    {
        readonly string dir = Path.Combine(Path.GetTempPath(), "missing-archive-entry-" + Guid.NewGuid().ToString("N"));

        public MissingArchiveEntryAndRtfFileTests() { Directory.CreateDirectory(dir); }

        public void Dispose() { Directory.Delete(dir, true); }

        [Fact]
        public void GetFileStream_OfANameNotInTheArchive_IsStreamNull()
        {
            string zip = Path.Combine(dir, "a.zip"), source = Path.Combine(dir, "releve.txt");
            File.WriteAllText(source, "relevé");
            ZipArchive.AddFileToEncryptedZip(zip, source, "Documents");

            Assert.Same(Stream.Null, ZipArchive.GetFileStream(zip, "Documents/absent.txt"));
        }

        [Fact]
        public void RtfToPdf_OfAMissingFile_IsFalseAndWritesNoPdf()
        {
            string pdf = Path.Combine(dir, "absent.pdf");

            Assert.False(new RtfPdfConverter().RtfToPdf(Path.Combine(dir, "absent.rtf"), pdf));
            Assert.False(File.Exists(pdf));
        }
    }
}
