/*
 * Adapts a DotNetZip ZipFile to the IZipArchive interface in one of two modes fixed at
 * construction. In read-only mode the stream is parsed at once and each existing entry is wrapped
 * in a read entry. In write mode an empty archive is built in memory, and CreateEntry adds entries
 * backed by MemoryStreams. Nothing reaches the stream until Dispose saves the archive, so a writer
 * must be disposed to produce output. Both modes track entries in one case-insensitive keyed
 * collection, which GetEntry and Entries read.
 */
using RalsaLin.Collections;
using RalsaLin.IO;
using System;
using System.Collections.Generic;
using System.IO;
using RalsaLin.Packaging;

namespace RalsaLin.Document.OpenXml.Packaging
{
    internal sealed class ZipArchive : IZipArchive, IDisposable
    {
        private readonly bool isReadOnly;
        private readonly Stream stream;
        private readonly Ionic.Zip.ZipFile zipFile;
        private readonly ZipFileEntryCollection entries = new ZipFileEntryCollection();

        public ZipArchive(bool isReadOnly, Stream stream)
        {
            this.isReadOnly = isReadOnly;
            this.stream = stream;

            if (this.isReadOnly)
            {
                this.zipFile = Ionic.Zip.ZipFile.Read(stream);

                foreach (Ionic.Zip.ZipEntry entry in this.zipFile.Entries)
                {
                    entries.AddCore(new ZipFileReadEntry(entry));
                }
            }
            else
            {
                // A threshold of -1 turns off DotNetZip's parallel deflate, so every entry is
                // compressed on the saving thread.
                this.zipFile = new Ionic.Zip.ZipFile { ParallelDeflateThreshold = -1 };
            }
        }

        public IEnumerable<IZipArchiveEntry> Entries { get { return this.entries; } }

        public IZipArchiveEntry CreateEntry(string entryName, bool compressed)
        {
            // The entry's content lives in this MemoryStream, filled through Open and only read
            // when Dispose saves.
            Ionic.Zip.ZipEntry zipEntry = zipFile.AddEntry(entryName, new MemoryStream());

            if (!compressed)
            {
                // Stored entries skip deflate and also omit the Windows-format timestamp extra
                // field.
                zipEntry.CompressionLevel = Ionic.Zlib.CompressionLevel.None;
                zipEntry.EmitTimesInWindowsFormatWhenSaving = false;
            }

            var entry = new ZipFileWriteEntry(zipEntry);

            entries.AddCore(entry);

            return entry;
        }

        public IZipArchiveEntry GetEntry(string entryName)
        {
            // Lookup ignores case, and a missing name gives null rather than an exception.
            if (!entries.TryGet(entryName, out IZipArchiveEntry entry))
            {
                return null;
            }

            return entry;
        }

        public void Dispose()
        {
            // Read-only archives are just released; only a writable archive is saved.
            if (!isReadOnly)
            {
                // We need to ensure that any streams on any existing entries are at position 0
                foreach (Ionic.Zip.ZipEntry zipEntry in zipFile.Entries)
                {
                    // Save reads each entry's stream from its current position, so a stream left
                    // at its end after writing would be saved as an empty entry.
                    Stream entryStream = zipEntry.InputStream;
                    if (entryStream.Position != 0)
                        entryStream.Seek(0, SeekOrigin.Begin);
                }

                zipFile.Save(stream);
            }

            zipFile.Dispose();
        }

        private sealed class ZipFileEntryCollection : AddOnlyKeyedCollection<string, IZipArchiveEntry>
        {
            /// <summary>
            /// With OrdinalIgnoreCase, "Word/Document.xml" and "word/document.xml" are the same
            /// key.
            /// </summary>
            public ZipFileEntryCollection()
                : base(StringComparer.OrdinalIgnoreCase)
            { }

            protected override string GetKeyForItem(IZipArchiveEntry item)
            {
                return item.FullName;
            }
        }

        private sealed class ZipFileReadEntry : IZipArchiveEntry
        {
            private readonly Ionic.Zip.ZipEntry zipEntry;

            public ZipFileReadEntry(Ionic.Zip.ZipEntry zipEntry)
            {
                this.zipEntry = zipEntry;
            }

            public long CompressedLength { get { return this.zipEntry.CompressedSize; } }
            public string FullName { get { return this.zipEntry.FileName; } }
            public long Length { get { return this.zipEntry.UncompressedSize; } }

            public Stream Open()
            {
                // Each call extracts the whole entry into a fresh in-memory copy, rewound so the
                // caller reads from the start and callers never share a position.
                var stream = new MemoryStream((int)this.zipEntry.UncompressedSize);

                this.zipEntry.Extract(stream);

                stream.Position = 0;

                return stream;
            }

            public override string ToString()
            {
                return this.FullName;
            }
        }

        private sealed class ZipFileWriteEntry : IZipArchiveEntry
        {
            private readonly Ionic.Zip.ZipEntry zipEntry;

            public ZipFileWriteEntry(Ionic.Zip.ZipEntry zipEntry)
            {
                this.zipEntry = zipEntry;
            }

            /// <summary>
            /// No compressed size exists before saving, so the uncompressed length is reported
            /// instead.
            /// </summary>
            public long CompressedLength { get { return Length; } }
            public string FullName { get { return this.zipEntry.FileName; } }
            /// <summary>
            /// The bytes written so far into the backing MemoryStream.
            /// </summary>
            public long Length { get { return this.zipEntry.InputStream.Length; } }

            public Stream Open()
            {
                // Passes leaveOpen: true, because the backing MemoryStream must stay readable
                // until Dispose saves the archive.
                return new IdentityTransformStream(this.zipEntry.InputStream, leaveOpen: true);
            }

            public override string ToString()
            {
                return this.FullName;
            }
        }
    }
}
