/*
 * Wraps an existing archive when constructed. Each entry's uncompressed Length is added to the
 * progress tracker as total work, and each entry is replaced by a wrapper whose Open returns a
 * ReportingStream over the parent's stream. Lookups go through the wrapper's own dictionary keyed
 * by FullName, so the set of entries is fixed when the wrapper is built. Creating entries is not
 * supported, and disposing the wrapper disposes the wrapped archive.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;
using RalsaLin.Office.IO;

namespace RalsaLin.Office.Packaging
{
    /// <summary>
    /// Reports instrumentation back to a progress tracker whilst zip archive entries are read.
    /// </summary>
    internal class ReportingZipArchive : IZipArchive
    {
        private readonly IZipArchive parent;
        /// <summary>
        /// Uses the default ordinal, case-sensitive string comparison. If two entries share a name,
        /// the later wrapper replaces the earlier one.
        /// </summary>
        private IDictionary<string, IZipArchiveEntry> entries = new Dictionary<string, IZipArchiveEntry>();

        public ReportingZipArchive(IZipArchive parent, IProgressTracker progressTracker)
        {
            this.parent = parent;
            foreach (var entry in parent.Entries)
            {
                progressTracker.IncrementTotalTasks(entry.Length);
                this.entries[entry.FullName] = new ReportingZipFileReadEntry(entry, progressTracker);
            }
        }

        public IEnumerable<IZipArchiveEntry> Entries
        {
            get { return this.entries.Values; }
        }

        public IZipArchiveEntry GetEntry(string entryName)
        {
            IZipArchiveEntry entry;
            // An unknown name returns null rather than throwing.
            if (!entries.TryGetValue(entryName, out entry))
                return null;
            return entry;
        }

        public IZipArchiveEntry CreateEntry(string entryName, bool compressed)
        {
            // The wrapper is read-only; any attempt to add an entry throws NotSupportedException.
            throw new NotSupportedException();
        }

        public void Dispose()
        {
            this.parent.Dispose();
        }

        private class ReportingZipFileReadEntry : IZipArchiveEntry
        {
            private readonly IZipArchiveEntry parent;
            private readonly IProgressTracker progressTracker;

            public ReportingZipFileReadEntry(IZipArchiveEntry parent, IProgressTracker progressTracker)
            {
                this.parent = parent;
                this.progressTracker = progressTracker;
            }

            public string FullName
            {
                get { return this.parent.FullName; }
            }

            public long CompressedLength
            {
                get { return this.parent.CompressedLength; }
            }

            public long Length
            {
                get { return this.parent.Length; }
            }

            public Stream Open()
            {
                // Each call opens a fresh parent stream and wraps it, so the tracker is given
                // every opened stream.
                return new ReportingStream(this.parent.Open(), this.progressTracker);
            }
        }
    }
}
