/*
 * Builds an archive in an in-memory Ionic ZipFile and writes it to the constructor's stream only
 * when Close runs. AddEntry registers caller streams, optionally stored uncompressed. Close
 * rewinds every entry stream, saves, then disposes the archive.
 */
#pragma warning disable 1591
#pragma warning disable 419

namespace External.Zip
{
    using System.IO;
    using FilePath = System.IO.Path;
    using Zlib = Ionic.Zlib;
    using ZipStream = System.IO.Stream;
    using Encoding = System.Text.Encoding;


    internal sealed class DotNetZipWriter : ZipWriter
    {
        private readonly ZipStream zipStream;
        private readonly Ionic.Zip.ZipFile zipFile = new Ionic.Zip.ZipFile { ParallelDeflateThreshold = -1 /* never parallel */ };

        public DotNetZipWriter(ZipStream stream)
        {
            this.zipStream = stream;
        }

        public override void AddEntry(string entryPath, Stream stream, bool compress)
        {
            // The entry keeps the caller's stream and reads it only when Close saves, so that
            // stream must stay open and readable until then.
            var entry = zipFile.AddEntry(entryPath, stream);
            if (!compress)
            {
                entry.CompressionLevel = Zlib.CompressionLevel.None;
                // Uncompressed entries also omit Windows-format timestamps.
                entry.EmitTimesInWindowsFormatWhenSaving = false;
            }
        }

        public override void Close()
        {
            foreach (var entry in zipFile.Entries)
            {
                // make sure each stream is at the start position before saving
                var s = entry.InputStream;
                if (s.Position != 0) 
                    s.Seek(0, SeekOrigin.Begin);
            }

            this.zipFile.Save(this.zipStream);
            this.zipFile.Dispose();
        }
    }
}
