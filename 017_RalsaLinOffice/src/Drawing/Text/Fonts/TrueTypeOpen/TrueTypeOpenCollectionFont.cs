/*
 * Represents a TrueType/OpenType font collection as a list of member fonts. When built from a
 * collection file, the font count is checked against the file size. Each member is read on first
 * access through the indexer, which copies that font's offset table and table directory into a
 * shared stream and passes it to TrueTypeOpenFontFile.Read, then stores the font for reuse. When
 * built empty, fonts are added and removed in memory instead. Save writes all member tables first
 * and then places the offset tables and collection header in front of them.
 */
namespace RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen {
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.IO;
    using RalsaLin.Office.Drawing.Text.Fonts.IO;
    using RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen.IO;

    internal sealed class TrueTypeOpenCollectionFont : CollectionGlyphFont, ICollection<TrueTypeOpenFont> {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IList<TrueTypeOpenFont> fonts;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public TrueTypeOpenCollectionFontFile File { get; }

        internal TrueTypeOpenCollectionFont(TrueTypeOpenCollectionFontFile file) {
            this.File = file;
            uint numFonts = file.TTCHeader.numFonts;
            using (Stream fileStream = file.Open()) {
                // The TTC header holds a 12-byte prefix followed by one 4-byte offset per font.
                if (numFonts > int.MaxValue || numFonts > (ulong)Math.Max(0L, fileStream.Length - 12) / 4) {
                    // Example: a 1000-byte stream allows at most (1000 - 12) / 4 = 247 fonts;
                    // Math.Max turns streams shorter than 12 bytes into 0, so any nonzero count is
                    // rejected.
                    throw new FormatException();
                }
            }
            // Slots start null; arrays reject Add and Remove through IList, so a file-backed
            // collection cannot change its membership, which IsReadOnly reports.
            this.fonts = new TrueTypeOpenFont[(int)numFonts];
        }

        public TrueTypeOpenCollectionFont() {
            this.fonts = new List<TrueTypeOpenFont>();
        }

        protected override FontFile FileCore {
            get { return this.File; }
        }

        public override FontFormat Format {
            get { return FontFormat.TrueTypeOpenCollection; }
        }

        public override int FontCount {
            get { return this.fonts.Count; }
        }

        public TrueTypeOpenFont this[int index] {
            get {
                TrueTypeOpenFont font = this.fonts[index];
                if (font == null) {
                    // Double-checked: the unlocked read skips the lock once a font is loaded, and
                    // the second read under the lock stops two threads from loading the same
                    // index.
                    lock (this.fonts) {
                        font = this.fonts[index];
                        if (font == null) {
                            using (TrueTypeOpenSharedStream sharedStreamCache = TrueTypeOpenSharedStream.Open()) {
                                sharedStreamCache.Reset();
                                uint tableTag;
                                ushort tableCount;
                                TrueTypeOpenReader generalReader = new TrueTypeOpenReader(sharedStreamCache);

                                // Load the offset table and table directory...
                                using (Stream fileStream = this.File.Open()) {
                                    // Offset Table
                                    sharedStreamCache.Length = 12;
                                    // Seeks to this font's offset table as listed in the TTC
                                    // header; getting fewer than 12 bytes means the file is
                                    // truncated.
                                    fileStream.Position = this.File.TTCHeader.offsetTable[index];
                                    if (sharedStreamCache.Write(fileStream, 12) < 12) {
                                        throw new FormatException();
                                    }
                                    sharedStreamCache.Position = 0;
                                    // The first six bytes are the version tag and table count; the
                                    // count sizes the directory read below.
                                    tableTag = generalReader.ReadUInt32();
                                    tableCount = generalReader.ReadUInt16();

                                    // Table Directory
                                    sharedStreamCache.Position = sharedStreamCache.Length;
                                    // Each table record is 16 bytes, so 15 tables need 240 bytes;
                                    // even a ushort maximum stays well inside int range.
                                    int tableDirectorySize = tableCount << 4;
                                    sharedStreamCache.Length += tableDirectorySize;
                                    if (sharedStreamCache.Write(fileStream, tableDirectorySize) < tableDirectorySize) {
                                        throw new FormatException();
                                    }
                                }

                                // Leaves the reader just past the tag and count already read, with
                                // the directory following in the same stream.
                                sharedStreamCache.Position = 6;
                                font = new TrueTypeOpenFont(TrueTypeOpenFontFile.Read(this.File, tableTag, tableCount, generalReader));
                            }

                            // The collection link is set before the font is published in its slot.
                            font.SetCollection(this);
                            this.fonts[index] = font;
                        }
                    }
                }
                return font;
            }
        }

        public void AddFont(TrueTypeOpenFont font) {
            font.SetCollection(this);
            this.fonts.Add(font);
        }

        public bool RemoveFont(TrueTypeOpenFont font) {
            bool result = this.fonts.Remove(font);
            if (result) {
                font.SetCollection(null);
            }
            return result;
        }

        public override void Save(Stream fileStream) {
            // A 12-byte prefix plus 4 bytes per font offset.
            int fileHeaderSize = 12 + (this.FontCount << 2);

            // Determining the allocated file size...
            int size = fileHeaderSize;
            for (int i = 0, n = this.FontCount; i < n; i++) {
                // Example: two fonts with 10 and 12 tables give 20 + 172 + 204 = 396 bytes
                // reserved ahead of the table data; calling this[i] loads any font not yet read.
                size += (12 + (this[i].TableCount << 4));
            }

            // Saving the tables...
            TableRecord[][] tableRecords = new TableRecord[this.FontCount][];
            // One dictionary, keyed by table object, is passed to every font's WriteTables call.
            Dictionary<TrueTypeOpenFontTable, TableRecord> tableData = new Dictionary<TrueTypeOpenFontTable, TableRecord>();
            fileStream.Position = size;
            for (int i = 0, n = this.FontCount; i < n; i++) {
                tableRecords[i] = this[i].WriteTables(fileStream, tableData);
            }

            // Saving the offset tables... and TTC header...
            using (TrueTypeOpenSharedStream tempStream = TrueTypeOpenSharedStream.Open()) {
                tempStream.Length = size;
                tempStream.Position = fileHeaderSize;
                TrueTypeOpenWriter writer = new TrueTypeOpenWriter(tempStream);

                uint[] offsetTableOffsets = new uint[this.FontCount];
                for (int i = 0; i < offsetTableOffsets.Length; i++) {
                    // writer.Offset before writing is this font's offset-table position, counted
                    // from fileHeaderSize onward.
                    offsetTableOffsets[i] = writer.Offset;
                    this[i].WriteOffsetTable(tableRecords[i], writer);
                }

                tempStream.Position = 0;
                new TTCHeader(offsetTableOffsets, 0, 0, 0).Write(writer);

                tempStream.Position = 0;
                fileStream.Position = 0;
                // Copies the assembled header area to the start of fileStream, into the space
                // reserved before the tables.
                tempStream.Read(fileStream, tempStream.Length);
            }
        }

        protected override GlyphFont GetItemCore(int index) {
            return this[index];
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool ICollection<TrueTypeOpenFont>.IsReadOnly {
            // File-backed collections report read-only, matching their fixed-size array.
            get { return this.File != null; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int ICollection<TrueTypeOpenFont>.Count {
            get { return this.FontCount; }
        }

        void ICollection<TrueTypeOpenFont>.Add(TrueTypeOpenFont item) {
            this.AddFont(item);
        }

        bool ICollection<TrueTypeOpenFont>.Remove(TrueTypeOpenFont item) {
            return this.RemoveFont(item);
        }

        void ICollection<TrueTypeOpenFont>.Clear() {
            // Removes from the end, and each RemoveFont clears that font's collection link.
            while (this.FontCount > 0) {
                this.RemoveFont(this.fonts[this.fonts.Count - 1]);
            }
        }

        bool ICollection<TrueTypeOpenFont>.Contains(TrueTypeOpenFont item) {
            // Membership is decided by the font's Collection reference, not by searching the list.
            return item != null && object.ReferenceEquals(item.Collection, this);
        }

        void ICollection<TrueTypeOpenFont>.CopyTo(TrueTypeOpenFont[] array, int arrayIndex) {
            // Enumeration loads every font; the target array needs room for FontCount entries from
            // arrayIndex, or its indexer throws.
            foreach (TrueTypeOpenFont font in (IEnumerable<TrueTypeOpenFont>)this) {
                array[arrayIndex++] = font;
            }
        }

        IEnumerator<TrueTypeOpenFont> IEnumerable<TrueTypeOpenFont>.GetEnumerator() {
            // The count is read once before iterating, and each yield may load a font from the
            // file.
            int n = this.FontCount;
            for (int i = 0; i < n; i++) {
                yield return this[i];
            }
        }

        IEnumerator IEnumerable.GetEnumerator() {
            int n = this.FontCount;
            for (int i = 0; i < n; i++) {
                yield return this[i];
            }
        }
    }
}
