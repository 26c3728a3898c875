/*
 * Wraps a zip archive so that whatever is written through its entries is also kept in memory and
 * can be read back later. Each parent entry, existing or newly created, is wrapped and indexed by
 * full name. Opening a wrapped entry starts a fresh MemoryStream copy paired with the parent's
 * stream. Disposing the archive releases those copies before the parent.
 */
using System.Collections.Generic;
using System.IO;
using RalsaLin.IO;

namespace RalsaLin.Packaging.Cryptography
{
    class MemoryKeepingZipArchive : IZipArchive
    {
        private readonly IZipArchive parent;
        
        private IDictionary<string, IZipArchiveEntry> entries = new Dictionary<string, IZipArchiveEntry>();
        
        public MemoryKeepingZipArchive(IZipArchive parent)
        {
            this.parent = parent;
            foreach (var entry in parent.Entries)
            {
                // If two entries share a full name, the later one overwrites the earlier one in
                // the index.
                entries[entry.FullName] = new MemoryKeepingZipWriteEntry(entry);
            }
        }
        
        public void Dispose()
        {
            foreach (MemoryKeepingZipWriteEntry entry in entries.Values)
            {
                // ContentCopy stays null for entries that were never opened, hence the null check.
                entry.ContentCopy?.Dispose();
            }
            parent.Dispose();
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
                // most recently opened stream.
                ContentCopy = new MemoryStream();
                return new MirroringOutputStream(parent.Open(), ContentCopy);
            }

            public MemoryStream ContentCopy { get; set; }
        }

        public IEnumerable<IZipArchiveEntry> Entries => entries.Values;

        public IZipArchiveEntry GetEntry(string entryName)
        {
            // The dictionary indexer throws KeyNotFoundException for a name not in the archive.
            return entries[entryName];
        }

        public IZipArchiveEntry CreateEntry(string entryName, bool compressed)
        {
            var entry = new MemoryKeepingZipWriteEntry(parent.CreateEntry(entryName, compressed));
            entries[entry.FullName] = entry;
            return entry;
        }
    }
}
