/*
 * Wraps a zip archive so that each entry it hands out, whether present at wrap time or created
 * later, can keep an in-memory copy of what is written to it. Each Open pairs the parent entry's
 * stream with a fresh MemoryStream, ContentCopy, which PackageSigner reads back to hash the
 * entry's content. Dispose frees those copies and then the wrapped archive.
 */
using System.Collections.Generic;
using System.IO;
using RalsaLin.Office.IO;

namespace RalsaLin.Office.Packaging.Cryptography
{
    internal class MemoryKeepingZipArchive : IZipArchive
    {
        private readonly IZipArchive parent;
        /// <summary>
        /// Keyed by full name, so an entry created with an existing name replaces the earlier
        /// wrapper and Entries yields one wrapper per name.
        /// </summary>
        private IDictionary<string, IZipArchiveEntry> entries = new Dictionary<string, IZipArchiveEntry>();

        public MemoryKeepingZipArchive(IZipArchive parent)
        {
            this.parent = parent;
            foreach (var entry in parent.Entries)
                entries[entry.FullName] = new MemoryKeepingZipWriteEntry(entry);
        }

        public void Dispose()
        {
            foreach (var entry in entries.Values)
                ((MemoryKeepingZipWriteEntry) entry).ContentCopy?.Dispose();
            parent.Dispose();
        }

        public IEnumerable<IZipArchiveEntry> Entries => entries.Values;

        public IZipArchiveEntry GetEntry(string entryName)
        {
            // The dictionary indexer throws KeyNotFoundException for an unknown name instead of
            // returning null.
            return entries[entryName];
        }

        public IZipArchiveEntry CreateEntry(string entryName, bool compressed)
        {
            IZipArchiveEntry entry = new MemoryKeepingZipWriteEntry(parent.CreateEntry(entryName, compressed));
            entries[entry.FullName] = entry;
            return entry;
        }

        public class MemoryKeepingZipWriteEntry : IZipArchiveEntry
        {
            private readonly IZipArchiveEntry parent;

            public MemoryKeepingZipWriteEntry(IZipArchiveEntry parent)
            {
                this.parent = parent;
            }

            public string FullName => parent.FullName;
            public long CompressedLength => parent.CompressedLength;
            public long Length => parent.Length;

            public Stream Open()
            {
                // Each call starts a new copy, so ContentCopy holds only what went through the
                // most recent Open.
                ContentCopy = new MemoryStream();
                return new MirroringOutputStream(parent.Open(), ContentCopy);
            }

            public MemoryStream ContentCopy { get; set; }
        }
    }
}
