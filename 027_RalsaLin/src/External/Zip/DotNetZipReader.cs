/*
 * Reads a whole archive from a stream into an Ionic ZipFile and indexes its entries by name up
 * front. GetEntry copies one entry into memory and returns it, or returns null for an unknown
 * name. Close disposes the archive.
 */
#pragma warning disable 1591
#pragma warning disable 419

namespace External.Zip
{
    using System.IO;
    using System.Collections.Generic;

    using ZipStream = System.IO.Stream;

    internal sealed class DotNetZipReader : ZipReader
    {
        private readonly Ionic.Zip.ZipFile zipFile;
        /// <summary>
        /// Keys are each entry's FileName as stored, compared ordinally and case-sensitively. An
        /// archive holding a duplicate name makes the constructor throw.
        /// </summary>
        private readonly IDictionary<string, Ionic.Zip.ZipEntry> entries = new Dictionary<string, Ionic.Zip.ZipEntry>();

        public DotNetZipReader(ZipStream stream)
        {
            this.zipFile = Ionic.Zip.ZipFile.Read(stream);

            foreach (Ionic.Zip.ZipEntry entry in this.zipFile)
                this.entries.Add(entry.FileName, entry);
        }

        public override IEnumerable<string> Entries
        {
            get
            {
                return this.entries.Keys;
            }
        }

        public override void Close()
        {
            this.zipFile.Dispose();
        }

        public override Stream GetEntry(string entryPath)
        {
            Ionic.Zip.ZipEntry entry;
            if (!this.entries.TryGetValue(entryPath, out entry))
                return (ZipStream)null;

            var result = new MemoryStream();
            entry.Extract(result);
            // After extraction the position sits at the end, so rewinding lets callers read from
            // byte zero.
            result.Position = 0;

            return (ZipStream)result;
        }
    }
}
