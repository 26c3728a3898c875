/*
 * Adapts a zip library's ZipFile to the IZipArchive interface used by the packaging layer, in a
 * read-only or write mode chosen at construction. In read mode, the archive is read from the
 * stream at once and every existing entry is wrapped. In write mode, entries start as empty
 * in-memory streams that callers fill through Open. Nothing is written to the stream until
 * Dispose, which rewinds each entry's stream and saves the whole archive, so all entries must be
 * complete before disposing. Entry names are looked up case-insensitively.
 */
using External.Zip.Internal;
using RalsaLin.Office.Collections;
using RalsaLin.Office.IO;
using RalsaLin.Office.Packaging;
using System.Collections.Generic;
using System.IO;

namespace RalsaLin.Office.Document.OpenXml.Packaging
{
    internal sealed class ZipArchive : IZipArchive, System.IDisposable
    {
        public ZipArchive(bool isReadOnly, Stream stream)
        {
            this.isReadOnly = isReadOnly;

            this.stream = stream;

            if (this.isReadOnly)
            {
                this.zipFile = ZipFile.Read(stream);

                foreach (var entry in this.zipFile.Entries)
                {
                    this.entries.AddCore(new ZipFileReadEntry(entry));
                }
            }
            else
            {
                this.zipFile = new ZipFile { ParallelDeflateThreshold = -1 };
            }
        }

        public IEnumerable<IZipArchiveEntry> Entries => this.entries;

        public IZipArchiveEntry CreateEntry(string entryName, bool compressed)
        {
            var zipFileEntry = this.zipFile.AddEntry(entryName, new MemoryStream());

            // Entries created uncompressed are stored without compression and without
            // Windows-format timestamps.
            if (!compressed)
            {
                zipFileEntry.CompressionLevel = External.Zip.Internal.Zlib.CompressionLevel.None;
                zipFileEntry.EmitTimesInWindowsFormatWhenSaving = false;
            }

            var zipArchiveEntry = new ZipFileWriteEntry(zipFileEntry);
            this.entries.AddCore(zipArchiveEntry);

            return zipArchiveEntry;
        }

        public IZipArchiveEntry GetEntry(string entryName)
        {
            // Returns null rather than throwing when no entry has this name, ignoring case.
            if (!this.entries.TryGet(entryName, out IZipArchiveEntry entry))
            {
                return null;
            }

            return entry;
        }

        public void Dispose()
        {
            if (!this.isReadOnly)
            {
                foreach (var zipEntry in this.zipFile.Entries)
                {
                    var stream = zipEntry.InputStream;

                    // Writers leave each stream positioned at its end; rewinding makes Save store
                    // the entry from its first byte.
                    if (stream.Position != 0)
                    {
                        stream.Seek(0, SeekOrigin.Begin);
                    }
                }

                this.zipFile.Save(this.stream);
            }

            this.zipFile.Dispose();
        }

        private readonly bool isReadOnly;
        private readonly Stream stream;
        private readonly ZipFile zipFile;
        private readonly ZipFileEntryCollection entries = new ZipFileEntryCollection();

        private sealed class ZipFileReadEntry : IZipArchiveEntry
        {
            public ZipFileReadEntry(ZipEntry zipEntry)
            {
                this.zipEntry = zipEntry;
            }

            public long CompressedLength => this.zipEntry.CompressedSize;

            public string FullName => this.zipEntry.FileName;

            public long Length => this.zipEntry.UncompressedSize;

            /// <summary>
            /// Each call extracts the whole entry into a new MemoryStream and rewinds it, so
            /// callers get independent copies positioned at the start.
            /// </summary>
            public Stream Open()
            {
                var stream = new MemoryStream();
                this.zipEntry.Extract(stream);

                stream.Position = 0;

                return stream;
            }

            public override string ToString()
            {
                return this.FullName;
            }

            private readonly ZipEntry zipEntry;
        }

        private sealed class ZipFileWriteEntry : IZipArchiveEntry
        {
            public ZipFileWriteEntry(ZipEntry zipEntry)
            {
                this.zipEntry = zipEntry;
            }

            /// <summary>
            /// Content sits uncompressed in the backing MemoryStream until the archive is saved, so
            /// the compressed length reports the current uncompressed length.
            /// </summary>
            public long CompressedLength => this.Length;

            public string FullName => this.zipEntry.FileName;

            public long Length => this.zipEntry.InputStream.Length;

            public Stream Open()
            {
                // The backing MemoryStream must stay usable until Dispose saves the archive, so
                // the wrapper is created with leaveOpen set.
                return new IdentityTransformStream(this.zipEntry.InputStream, leaveOpen: true);
            }

            public override string ToString()
            {
                return this.FullName;
            }

            private readonly ZipEntry zipEntry;
        }

        private sealed class ZipFileEntryCollection : AddOnlyKeyedCollection<string, IZipArchiveEntry>
        {
            public ZipFileEntryCollection() : base(System.StringComparer.OrdinalIgnoreCase)
            {
            }

            /// <summary>
            /// Keys are the entry's full name, matched with OrdinalIgnoreCase as set in the
            /// constructor.
            /// </summary>
            protected override string GetKeyForItem(IZipArchiveEntry item)
            {
                return item.FullName;
            }
        }
    }
}
