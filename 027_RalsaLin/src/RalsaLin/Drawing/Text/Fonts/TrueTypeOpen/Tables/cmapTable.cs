/*
 * Reads, selects and writes a font's character-to-glyph mapping table. Read collects the encoding
 * records sorted by key, normalises them with FixEncodingRecords and keeps the raw bytes in a
 * SubtablesStorage. Each subtable is decoded only on first access through the private indexer,
 * under a lock on a cache keyed by subtable offset, so records that point at the same bytes share
 * one decoded object. The map-taking constructor instead builds a single format 4 subtable in
 * memory. MainSubtable picks the preferred supported subtable from a fixed priority list. Write
 * either copies the raw subtable bytes or serialises the in-memory subtables, emitting shared data
 * only once.
 */
namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.Tables
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.IO;

    using IO;

    /// <summary>
    /// The subtables are exposed as a read-only collection. Enumeration goes through the lazy
    /// indexer, so every subtable handed out already has decoded data.
    /// </summary>
    internal sealed class cmapTable : TrueTypeOpenFontTable, ICollection<cmapTable.Subtable>
    {
        /// <summary>
        /// Copied from the parsed header and written back unchanged; a table built from a map
        /// leaves it 0.
        /// </summary>
        private ushort version;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private IList<Subtable> subtables;
        /// <summary>
        /// Set only by Read; whether it is null selects the parsed or the in-memory path in
        /// MainNonUVSSubtable, TryGet and Write.
        /// </summary>
        private SubtablesStorage subtablesStorage;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static ICharacterToGlyphProvider Empty => NotSupportedSubtableData.Instance;

        /// <summary>
        /// Returns an empty table whose contents come from a later Read.
        /// </summary>
        internal static TrueTypeOpenFontTable Create() => new cmapTable();

        /// <summary>
        /// Fixed four-byte table tag; SubtablesStorage passes the same value to its base
        /// constructor.
        /// </summary>
        public override uint TableTag => 0x636D6170u;

        protected override bool IsShareable => true;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly SubtableKey[] mainSubtableKeys =
        {
            new SubtableKey(3, 10, 0),
            new SubtableKey(0, 6, 0),
            new SubtableKey(0, 4, 0),
            new SubtableKey(3, 1, 0),
            new SubtableKey(3, 0, 0),
            new SubtableKey(0, 3, 0),
            new SubtableKey(0, 2, 0),
            new SubtableKey(0, 1, 0),
            new SubtableKey(0, 0, 0),
            new SubtableKey(1, 0, 0)
        };

        internal cmapTable() { }

        /// <summary>
        /// Entries with a negative code or an out-of-range glyph are dropped, duplicate codes keep
        /// their first glyph, and CreateSegments skips codes above 0xFFFF. The result is one
        /// Windows encoding 1 format 4 subtable. If no entry survives, that subtable holds only the
        /// terminating segment.
        /// </summary>
        internal cmapTable(int glyphCount, IEnumerable<KeyValuePair<int, int>> charToGlyph)
        {
            var charToGlyphSortedMap = GetDistinctAndSortedMap(glyphCount, charToGlyph, out var hasNonBMPCharacters);
            subtables = new[]
            {
                new Subtable(
                    new SubtableKey((ushort)nameTable.PlatformID.Windows, 1, 0),
                    new Format4SubtableData(glyphCount, charToGlyphSortedMap))
            };
        }

        /// <summary>
        /// Returns null for null input or when nothing passes the filter; CreateSegments treats
        /// null as an empty map. Sorting by unsigned code lets CreateSegments build ascending
        /// segments in one pass. Example: entries (65,3), (65,7) and (-1,2) with glyphCount 5 give
        /// {65→3}.
        /// </summary>
        private static IEnumerable<KeyValuePair<uint, ushort>> GetDistinctAndSortedMap(
            int glyphCount,
            IEnumerable<KeyValuePair<int, int>> charToGlyph,
            out bool hasNonBMPCharacters)
        {
            hasNonBMPCharacters = false;
            if(charToGlyph == null)
            {
                return null;
            }
            var result = new SortedDictionary<uint, ushort>();
            foreach(var entry in charToGlyph)
            {
                // A negative key is not a valid code point, and a glyph index below 0 or at or
                // above glyphCount lies outside the font.
                if(entry.Key < 0 || entry.Value < 0 || entry.Value >= glyphCount)
                    continue;
                var unicodeScalarValue = (uint)entry.Key;
                // The flag is set, but the entry still enters the map; format 4 generation drops
                // such codes later.
                if(unicodeScalarValue > 65535)
                {
                    hasNonBMPCharacters = true;
                }
                // The first glyph seen for a code wins; later ones are ignored.
                if(result.ContainsKey(unicodeScalarValue))
                    continue;
                result.Add(unicodeScalarValue, (ushort)entry.Value);
            }
            return result.Count > 0 ? result : null;
        }

        /// <summary>
        /// True when the chosen main subtable's key is not a Unicode encoding by IsUnicodeEncoding,
        /// for example Windows encoding 0 or the Macintosh platform. Wrapping in MainSubtable keeps
        /// the key, so a wrapped symbol subtable still reports true.
        /// </summary>
        public bool Symbol => !MainSubtable.key.IsUnicodeEncoding;

        public ICharacterToGlyphProvider CharacterToGlyph => MainSubtable.data;

        /// <summary>
        /// The high-byte prefix detected by WindowsSymbolSubtableData, or 0 when the main subtable
        /// is not a Windows encoding 0 one.
        /// </summary>
        internal ushort WindowsSymbolPuaPrefix =>
            MainSubtable.data is WindowsSymbolSubtableData windowsSymbolSubtableData ?
                windowsSymbolSubtableData.puaPrefix : (ushort)0;

        /// <summary>
        /// Tries the preferred keys in order. A key wins if a record with exactly that key exists
        /// and its data decodes as supported. An unsupported match only ends the inner scan for
        /// that key, and the search moves on to the next preferred key. If no preferred key gives
        /// supported data, it falls back to subtable 0, which may itself be unsupported and
        /// requires at least one subtable.
        /// </summary>
        private Subtable MainNonUVSSubtable
        {
            get
            {
                if(subtablesStorage != null)
                {
                    for(var i = 0; i < mainSubtableKeys.Length; i++)
                    {
                        var key = mainSubtableKeys[i];
                        for(var encodingRecordIndex = 0; encodingRecordIndex < subtablesStorage.encodingRecords.Length; encodingRecordIndex++)
                        {
                            // Keys are compared before the indexer is called, so only candidate
                            // subtables are ever decoded.
                            if(subtablesStorage.encodingRecords[encodingRecordIndex].key.CompareTo(key) != 0)
                                continue;
                            // May read and parse the subtable bytes the first time this record is
                            // reached.
                            var subtable = this[encodingRecordIndex];
                            // Keys are unique after Read, so no later record could match this key
                            // either; break moves on to the next preferred key.
                            if(!subtable.data.IsSupported)
                                break;
                            return subtable;
                        }
                    }
                }
                else
                {
                    for(var i = 0; i < mainSubtableKeys.Length; i++)
                    {
                        var key = mainSubtableKeys[i];
                        for(var encodingRecordIndex = 0; encodingRecordIndex < subtables.Count; encodingRecordIndex++)
                        {
                            var subtable = subtables[encodingRecordIndex];
                            if(subtable.key.CompareTo(key) != 0)
                                continue;
                            if(!subtable.data.IsSupported)
                                break;
                            return subtable;
                        }
                    }
                }
                // No preferred key gave supported data; the first record in key order is used as
                // it is.
                return this[0];
            }
        }

        /// <summary>
        /// A Windows encoding 0 selection is wrapped so that codes resolve both as single bytes and
        /// under the private-use prefix. Each call builds a fresh wrapper, and the wrapper's
        /// constructor enumerates the base mapping.
        /// </summary>
        private Subtable MainSubtable
        {
            get
            {
                var result = MainNonUVSSubtable;
                if(result.key.CompareTo(new SubtableKey((ushort)nameTable.PlatformID.Windows, 0, 0)) == 0)
                {
                    result = new Subtable(result.key, new WindowsSymbolSubtableData(result.data));
                }
                return result;
            }
        }

        /// <summary>
        /// The key of the selection before wrapping, which is the same key MainSubtable reports.
        /// </summary>
        internal SubtableKey MainSubtableKey => MainNonUVSSubtable.key;

        bool ICollection<Subtable>.IsReadOnly => true;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int ICollection<Subtable>.Count => SubtableCount;

        /// <summary>
        /// For a parsed table this equals the encoding record count, because Read sizes the array
        /// to match.
        /// </summary>
        private int SubtableCount => subtables.Count;

        /// <summary>
        /// Double-checked lazy decode. The unlocked read skips locking once data is set. Inside the
        /// lock on the shared cache the slot is read again, so two threads do not both decode the
        /// same record. Decoded data is cached by offset, so records with equal offsets reuse one
        /// object. Null data occurs only after Read, so subtablesStorage is non-null whenever that
        /// branch runs.
        /// </summary>
        private Subtable this[int index]
        {
            get
            {
                var subtable = subtables[index];
                if(subtable.data == null)
                {
                    var subtablesData = subtablesStorage.SubtablesData;
                    lock(subtablesData)
                    {
                        subtable = subtables[index];
                        if(subtable.data == null)
                        {
                            var encodingRecord = subtablesStorage.encodingRecords[index];
                            // The cache is keyed by subtable offset; the aliases that
                            // FixEncodingRecords adds reuse an existing offset and so hit here.
                            if(!subtablesData.TryGetValue(encodingRecord.offset, out var subtableData))
                            {
                                // Created with the font's glyph count so that lookups can reject
                                // glyph indices outside the font.
                                subtableData = SubtableData.Create(encodingRecord.key, encodingRecord.format, Font.GlyphCount);
                                try
                                {
                                    // The subtable bytes are copied into a scratch stream, which
                                    // is reset before it is filled, so the Read methods see
                                    // offsets that start at the subtable's first byte.
                                    using(var stream = TrueTypeOpenSharedStream.Open())
                                    {
                                        stream.Reset();
                                        var reader = new TrueTypeOpenReader(stream);
                                        using(var sourceStream = subtablesStorage.Open())
                                        {
                                            // Sized from the record's length, which Read took from
                                            // the subtable header; for an unrecognised format the
                                            // length is 0 and the copy is empty.
                                            stream.Length = TrueTypeOpenConvert.ToInt32(encodingRecord.length);
                                            // The record offset is measured from the table start,
                                            // and the opened storage stream begins there.
                                            sourceStream.Position += encodingRecord.offset;
                                            // A short copy means the font data is truncated; the
                                            // FormatException is caught just below.
                                            if(stream.Write(sourceStream, stream.Length) < stream.Length)
                                                throw new FormatException();
                                        }
                                        // Rewinds so that the subtable's Read parses the copied
                                        // bytes from their start.
                                        stream.Position = 0;
                                        subtableData.Read(reader);
                                    }
                                } 
                                catch(Exception e) when (!e.IsCritical())
                                {
                                    subtableData = NotSupportedSubtableData.Get(encodingRecord.format);
                                }
                                // The result is cached even after a failure, so a broken subtable
                                // is not read again.
                                subtablesData.Add(encodingRecord.offset, subtableData);
                            }
                            // Storing the decoded subtable in the slot makes later reads of this
                            // index take the unlocked path.
                            subtables[index] = subtable = new Subtable(encodingRecord.key, subtableData);
                        }

                    }
                }
                return subtable;
            }
        }

        /// <summary>
        /// The collection is fixed: Add, Remove and Clear all throw.
        /// </summary>
        void ICollection<Subtable>.Add(Subtable item) => throw new NotSupportedException();

        bool ICollection<Subtable>.Remove(Subtable item) => throw new NotSupportedException();

        void ICollection<Subtable>.Clear() => throw new NotSupportedException();

        /// <summary>
        /// Matches only when the key exists and the data is the same object; SubtableData defines
        /// no equality of its own, so == compares references.
        /// </summary>
        bool ICollection<Subtable>.Contains(Subtable item) =>
            TryGet(item.key, out var subtable) && subtable.data == item.data;

        /// <summary>
        /// Binary search by key, which relies on the record list and the subtable list being sorted
        /// by SubtableKey. Read and FixEncodingRecords keep the parsed records sorted, and the
        /// map-built list has a single entry. A hit decodes the subtable through the indexer.
        /// </summary>
        private bool TryGet(SubtableKey key, out Subtable subtable)
        {
            int index;
            if(subtablesStorage != null ?
                Collections.ArrayExtensions.BinarySearch(subtablesStorage.encodingRecords, key, out index) :
                Collections.ListExtensions.BinarySearch(subtables, key, out index))
            {
                subtable = this[index];
                return true;
            }
            subtable = default;
            return false;
        }

        void ICollection<Subtable>.CopyTo(Subtable[] array, int arrayIndex)
        {
            // Enumerating forces every subtable to be decoded.
            foreach(var subtable in this)
            {
                array[arrayIndex++] = subtable;
            }
        }

        /// <summary>
        /// Each item comes from the indexer, so subtables are decoded one at a time in record order
        /// as enumeration proceeds.
        /// </summary>
        IEnumerator<Subtable> IEnumerable<Subtable>.GetEnumerator()
        {
            for(var index = 0; index < SubtableCount; index++)
            {
                yield return this[index];
            }
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() =>
            ((IEnumerable<Subtable>)this).GetEnumerator();

        /// <summary>
        /// Orders by platform, then encoding, then language. Every binary search here and every
        /// comparison against mainSubtableKeys depends on this order.
        /// </summary>
        public readonly struct SubtableKey : IEquatable<SubtableKey>, IComparable<SubtableKey>
        {
            internal readonly ushort platformID;
            internal readonly ushort encodingID;
            internal readonly uint language;

            internal SubtableKey(ushort platformID, ushort encodingID, uint language)
            {
                this.platformID = platformID;
                this.encodingID = encodingID;
                this.language = language;
            }

            internal nameTable.PlatformID platform => (nameTable.PlatformID)platformID;

            /// <summary>
            /// Platform 0 counts as Unicode for every encoding ID; the Windows platform counts only
            /// for encodings 1 and 10.
            /// </summary>
            internal bool IsUnicodeEncoding =>
                platformID == (ushort)nameTable.PlatformID.Windows && (encodingID == 1 || encodingID == 10) ||
                platformID == 0;

            public int CompareTo(SubtableKey other)
            {
                // The ushort operands promote to int, so the difference cannot overflow and its
                // sign gives the order directly.
                var result = platformID - other.platformID;
                if(result != 0)
                    return result;
                result = encodingID - other.encodingID;
                if(result != 0)
                    return result;
                // The language is a uint, so it is compared rather than subtracted, because a
                // subtraction could overflow int.
                if(language < other.language)
                    return -1;
                return language == other.language ? 0 : 1;
            }

            public bool Equals(SubtableKey other) =>
                platformID == other.platformID && encodingID == other.encodingID && language == other.language;

            public override bool Equals(object obj) => obj is SubtableKey sub2 && Equals(sub2);

            /// <summary>
            /// Language is left out of the hash, so keys that differ only in language collide;
            /// Equals still tells them apart.
            /// </summary>
            public override int GetHashCode() => encodingID << 16 | platformID;

            public override string ToString() =>
                string.Format(null, "platformID = {0}, encodingID = {1}, language = {2}", platform, encodingID, language);
        }

        /// <summary>
        /// Pairs a key with its data; CompareTo against a key lets ListExtensions.BinarySearch
        /// search a list of subtables by key.
        /// </summary>
        public readonly struct Subtable : IComparable<SubtableKey>
        {
            internal readonly SubtableKey key;
            internal readonly SubtableData data;

            internal Subtable(SubtableKey key, SubtableData data)
            {
                this.key = key;
                this.data = data;
            }

            public override string ToString() => string.Format(null, "{0}, format = {1}", key, data.format);

            public int CompareTo(SubtableKey other) => key.CompareTo(other);
        }

        /// <summary>
        /// Base for decoded subtables. Subclasses supply only TryGet and the enumerator, and the
        /// read-only IDictionary view is built from those two. Count enumerates once and caches the
        /// result, so the mapping is treated as fixed after Read.
        /// </summary>
        internal abstract class SubtableData : ICharacterToGlyphProvider, IEnumerable<KeyValuePair<int, int>>, IDictionary<int, ushort>
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private int count = -1;

            protected SubtableData() { }

            /// <summary>
            /// The format number from the subtable header.
            /// </summary>
            internal abstract ushort format { get; }

            public abstract bool TryGet(int codePoint, out int glyphIndex);

            public abstract IEnumerator<KeyValuePair<int, int>> GetEnumerator();

            internal abstract void Read(TrueTypeOpenReader reader);

            /// <summary>
            /// Only formats 0, 4, 6 and 12 get decoders. Every other format becomes a shared
            /// placeholder whose IsSupported is false.
            /// </summary>
            internal static SubtableData Create(SubtableKey key, ushort format, int glyphCount)
            {
                switch(format)
                {
                    case 0:
                        return new Format0SubtableData(key, glyphCount);
                    case 4:
                        return new Format4SubtableData(glyphCount);
                    case 6:
                        return new Format6SubtableData(key, glyphCount);
                    case 12:
                        return new Format12SubtableData(glyphCount);
                    default:
                        return NotSupportedSubtableData.Get(format);
                }
            }

            /// <summary>
            /// Format4SubtableData is the only type here that overrides Length and Write, so it is
            /// the only format that the in-memory Write path can serialise.
            /// </summary>
            internal virtual uint Length => throw new NotSupportedException();

            internal virtual bool IsSupported => true;

            public int Count
            {
                get
                {
                    // -1 means the entries have not been counted yet.
                    if(count < 0)
                    {
                        var result = 0;
                        using(var enumerator = GetEnumerator())
                        {
                            while(enumerator.MoveNext())
                                result++;
                        }
                        count = result;
                    }
                    return count;
                }
            }

            /// <summary>
            /// Lookup with a variation selector; the default finds nothing, and no subclass here
            /// overrides it.
            /// </summary>
            public virtual bool TryGet(int baseCharacter, int variationSelector, out int glyphIndex)
            {
                glyphIndex = 0;
                return false;
            }

            internal virtual void Write(TrueTypeOpenWriter writer) => throw new NotSupportedException();

            #region IDictionary
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            bool ICollection<KeyValuePair<int, ushort>>.IsReadOnly => true;

            /// <summary>
            /// The same object seen as a dictionary with 16-bit glyph values.
            /// </summary>
            public IDictionary<int, ushort> Map => this;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            ICollection<int> IDictionary<int, ushort>.Keys
            {
                get
                {
                    var list = new List<int>();
                    foreach(var entry in this)
                        list.Add(entry.Key);
                    return list;
                }
            }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            ICollection<ushort> IDictionary<int, ushort>.Values
            {
                get
                {
                    var list = new List<ushort>();
                    foreach(var entry in this)
                        list.Add((ushort)entry.Value);
                    return list;
                }
            }

            ushort IDictionary<int, ushort>.this[int key]
            {
                // A missing code yields glyph 0, the same value the lookups use for "unmapped".
                get => (ushort)(TryGet(key, out var glyph) ? glyph : 0);
                set => throw new NotSupportedException();
            }

            bool IDictionary<int, ushort>.TryGetValue(int key, out ushort value)
            {
                if(TryGet(key, out var glyph))
                {
                    value = (ushort)glyph;
                    return true;
                }
                value = 0;
                return false;
            }

            bool IDictionary<int, ushort>.ContainsKey(int key) => TryGet(key, out var glyph);

            bool ICollection<KeyValuePair<int, ushort>>.Contains(KeyValuePair<int, ushort> item) =>
                TryGet(item.Key, out var glyph) && item.Value == glyph;

            void ICollection<KeyValuePair<int, ushort>>.CopyTo(KeyValuePair<int, ushort>[] array, int arrayIndex)
            {
                foreach(var entry in this)
                {
                    array[arrayIndex++] = new KeyValuePair<int, ushort>(entry.Key, (ushort)entry.Value);
                }
            }

            IEnumerator<KeyValuePair<int, ushort>> IEnumerable<KeyValuePair<int, ushort>>.GetEnumerator()
            {
                foreach(var entry in this)
                {
                    yield return new KeyValuePair<int, ushort>(entry.Key, (ushort)entry.Value);
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();

            void IDictionary<int, ushort>.Add(int key, ushort value) => throw new NotSupportedException();

            void ICollection<KeyValuePair<int, ushort>>.Add(KeyValuePair<int, ushort> item) => throw new NotSupportedException();

            bool IDictionary<int, ushort>.Remove(int key) => throw new NotSupportedException();

            bool ICollection<KeyValuePair<int, ushort>>.Remove(KeyValuePair<int, ushort> item) => throw new NotSupportedException();

            void ICollection<KeyValuePair<int, ushort>>.Clear() => throw new NotSupportedException();
            #endregion

            public override string ToString() => string.Format(null, "Format {0} TrueType / OpenType font 'cmap' subtable", (ushort)format);
        }

        /// <summary>
        /// A 256-entry byte table of glyph IDs. A Unicode code point is turned into an index
        /// through nameTable's character-code dictionary, and the code found there selects the
        /// array entry. Glyph 0 means unmapped.
        /// </summary>
        private sealed class Format0SubtableData : SubtableData
        {
            private readonly char[] encodingCharacters;
            private readonly Dictionary<char, int> encodingCharacterCodes;
            private readonly int glyphCount;
            private readonly byte[] glyphIdArray = new byte[256];

            internal Format0SubtableData(SubtableKey key, int glyphCount)
            {
                encodingCharacters = nameTable.macintoshRomanEncodingCharacters;
                encodingCharacterCodes = nameTable.macintoshRomanEncodingCharacterCodes;
                this.glyphCount = glyphCount;
            }

            internal override ushort format => 0;

            public override bool TryGet(int codePoint, out int glyphIndex)
            {
                // Code points above 0xFFFF cannot be a char and are rejected before the cast would
                // truncate them.
                if(codePoint <= 65535 && encodingCharacterCodes.TryGetValue((char)codePoint, out var index))
                {
                    glyphIndex = glyphIdArray[index];
                    // Glyph 0 and glyphs at or above glyphCount count as unmapped, though
                    // glyphIndex keeps the raw byte.
                    return glyphIndex > 0 && glyphIndex < glyphCount;
                }
                glyphIndex = 0;
                return false;
            }

            public override IEnumerator<KeyValuePair<int, int>> GetEnumerator()
            {
                foreach(var entry in encodingCharacterCodes)
                {
                    var glyphIndex = glyphIdArray[entry.Value];
                    if(glyphIndex > 0 && glyphIndex < glyphCount)
                    {
                        yield return new KeyValuePair<int, int>(entry.Key, glyphIndex);
                    }
                }
            }

            internal override void Read(TrueTypeOpenReader reader)
            {
                // Skips the format, length and language fields, three 16-bit values.
                reader.Offset = 6;
                for(var index = 0; index < glyphIdArray.Length; index++)
                {
                    glyphIdArray[index] = reader.ReadUInt8();
                }
            }
        }

        /// <summary>
        /// Segment mapping for 16-bit codes. A segment covers startCode..endCode. With
        /// idRangeOffset 0 the glyph is code + idDelta modulo 65536. Otherwise idRangeOffset is the
        /// byte distance from that segment's own idRangeOffset slot into glyphIdArray, and a
        /// nonzero glyph read there also gets idDelta added. Segments are sorted and disjoint, and
        /// the last one ends at 0xFFFF.
        /// </summary>
        private sealed class Format4SubtableData : SubtableData
        {
            private readonly int glyphCount;
            private Segment[] segments;
            private ushort[] glyphIdArray;

            internal Format4SubtableData(int glyphCount)
            {
                this.glyphCount = glyphCount;
            }

            internal Format4SubtableData(int glyphCount, IEnumerable<KeyValuePair<uint, ushort>> charToGlyph)
            {
                this.glyphCount = glyphCount;
                segments = CreateSegments(charToGlyph, out glyphIdArray);
            }

            /// <summary>
            /// Builds the segments in one pass over the sorted map. While building, idRangeOffset
            /// holds 1 plus the list index where the segment's glyphs start, with 0 meaning
            /// delta-only, and idDeltaCount counts the trailing codes that share the current delta.
            /// Long equal-delta runs become delta-only segments, and small gaps are bridged with
            /// zero entries. Example: {65→3, 66→9} gives one array-backed segment 65..66 with list
            /// [3, 9] plus the terminator.
            /// </summary>
            private static Segment[] CreateSegments(IEnumerable<KeyValuePair<uint, ushort>> charToGlyph, out ushort[] glyphIdArray)
            {
                // Called when a segment ends whose last idDeltaCount codes share idDelta. Their
                // list entries are removed, any leading part is emitted as an array-backed segment
                // with idDelta 0, and the trailing run is emitted as a delta-only segment.
                // Example: codes 10..20 where only 12..20 share the delta (count 9) emit 10..11
                // array-backed and 12..20 delta-only.
                void AddSegment(List<Segment> segmentList, List<ushort> glyphIdList, Segment segment, int idDeltaCount)
                {
                    glyphIdList.RemoveRange(glyphIdList.Count - idDeltaCount, idDeltaCount);

                    var segmentEndCodeToCheck = segment.endCode - idDeltaCount;
                    if(segmentEndCodeToCheck >= segment.startCode)
                    {
                        var endCode = segment.endCode;
                        var idDelta = segment.idDelta;

                        segment.endCode = (ushort)segmentEndCodeToCheck;
                        segment.idDelta = 0;

                        // The leading part keeps its idRangeOffset, so it stays array-backed over
                        // the entries that remain in the list.
                        MergeOrAddSegment(segmentList, glyphIdList, segment);

                        segment.startCode = (ushort)(segment.endCode + 1);
                        segment.endCode = endCode;
                        segment.idDelta = idDelta;
                    }
                    segment.idRangeOffset = 0;
                    MergeOrAddSegment(segmentList, glyphIdList, segment);
                }

                // Appends a segment, or folds it into the previous one when the gap of missing
                // codes is at least 1 and within the budget. Folding always produces an
                // array-backed segment: gap codes get glyph 0 and delta-only codes are expanded
                // into explicit glyph IDs. Segments that are directly adjacent, with a gap of 0,
                // are never folded.
                void MergeOrAddSegment(List<Segment> segmentList, List<ushort> glyphIdList, Segment segment)
                {
                    if(segmentList.Count > 0)
                    {
                        var segmentToCheck = segmentList[segmentList.Count - 1];
                        var distance = segment.startCode - 1 - segmentToCheck.endCode;
                        // The budget is 4 minus both delta-only lengths. Example: a previous
                        // delta-only segment of 2 codes followed by an array-backed one allows a
                        // gap of at most 2, so a gap of 3 stays separate.
                        if(distance > 0 &&
                            distance <= 4 - segmentToCheck.idDeltaCount - segment.idDeltaCount)
                        {
                            // Both segments are array-backed. The new segment's entries start at
                            // idRangeOffset - 1, directly after the previous segment's entries, so
                            // the zeros for the gap are inserted between them.
                            if(segmentToCheck.idRangeOffset > 0 && segment.idRangeOffset > 0)
                            {
                                segmentToCheck.endCode = segment.endCode;
                                segmentList[segmentList.Count - 1] = segmentToCheck;

                                var idRangeOffset = segment.idRangeOffset - 1;
                                for(var i = 0; i < distance; i++)
                                    glyphIdList.Insert(idRangeOffset + i, 0);
                            }
                            else if(segmentToCheck.idRangeOffset > 0)
                            {
                                segmentToCheck.endCode = segment.endCode;
                                segmentList[segmentList.Count - 1] = segmentToCheck;

                                for(var i = 0; i < distance; i++)
                                    glyphIdList.Add(0);
                                for(var code = segment.startCode; code <= segment.endCode; code++)
                                {
                                    glyphIdList.Add((ushort)(code + segment.idDelta));
                                }
                            }
                            else if(segment.idRangeOffset > 0)
                            {
                                segment.startCode = segmentToCheck.startCode;
                                segmentList[segmentList.Count - 1] = segment;

                                var idRangeOffset = segment.idRangeOffset - 1;

                                for(var code = segmentToCheck.startCode; code <= segmentToCheck.endCode; code++)
                                {
                                    glyphIdList.Insert(idRangeOffset++, (ushort)(code + segmentToCheck.idDelta));
                                }
                                for(var i = 0; i < distance; i++)
                                    glyphIdList.Insert(idRangeOffset++, 0);
                            }
                            else
                            {
                                segmentToCheck.idRangeOffset =
                                    TrueTypeOpenConvert.ToUInt16(glyphIdList.Count + 1);
                                for(var code = segmentToCheck.startCode; code <= segmentToCheck.endCode; code++)
                                {
                                    glyphIdList.Add((ushort)(code + segmentToCheck.idDelta));
                                }
                                for(var i = 0; i < distance; i++)
                                    glyphIdList.Add(0);

                                for(var code = segment.startCode; code <= segment.endCode; code++)
                                {
                                    glyphIdList.Add((ushort)(code + segment.idDelta));
                                }

                                segmentToCheck.endCode = segment.endCode;
                                segmentToCheck.idDelta = 0;
                                segmentList[segmentList.Count - 1] = segmentToCheck;
                            }
                            return;
                        }
                    }
                    segmentList.Add(segment);
                }

                // An empty map gives only the terminator segment and an empty glyph array.
                if(charToGlyph == null)
                {
                    glyphIdArray = Empty<ushort>.Array;
                    return new[]
                    {
                        new Segment
                        {
                            // The terminator maps 0xFFFF with idDelta 1, which wraps to glyph 0 in
                            // TryGet, so it maps nothing.
                            startCode = 0xFFFF,
                            endCode   = 0xFFFF,
                            idRangeOffset = 0,
                            idDelta   = 1
                        }
                    };
                }

                var segmentList = new List<Segment>();
                var glyphIdArrayList = new List<ushort>();
                Segment segment;
                using(var enumerator = charToGlyph.GetEnumerator())
                {
                    // The map is sorted ascending, so a first key above 0xFFFF means no code is in
                    // range. The inner loop drains the enumerator, so this body runs once for a
                    // map that starts in range.
                    while(enumerator.MoveNext() && enumerator.Current.Key <= 0xFFFF)
                    {
                        var codeAndGlyph = enumerator.Current;
                        var code = (ushort)codeAndGlyph.Key;
                        var index = codeAndGlyph.Value;
                        segment.endCode = segment.startCode = code;
                        segment.idDelta = CalculateIdDelta(code, index);
                        var idDeltaCount = 1;
                        // The 1-based list position of this segment's first glyph.
                        segment.idRangeOffset = TrueTypeOpenConvert.ToUInt16(glyphIdArrayList.Count + 1);
                        glyphIdArrayList.Add(index);
                        while(enumerator.MoveNext())
                        {
                            codeAndGlyph = enumerator.Current;
                            if(codeAndGlyph.Key > 0xFFFF)
                                continue;
                            code = (ushort)codeAndGlyph.Key;
                            index = codeAndGlyph.Value;
                            // A consecutive code extends the current segment.
                            if(code == segment.endCode + 1)
                            {
                                var idDelta = CalculateIdDelta(code, index);
                                if(idDelta == segment.idDelta)
                                {
                                    idDeltaCount++;
                                }
                                else
                                {
                                    // A run of at least 8 equal-delta codes is split off as a
                                    // delta-only segment when the delta changes. Shorter runs stay
                                    // inside the array-backed segment, and the count restarts with
                                    // the new delta. Example: 100..109 with one delta, then 110
                                    // with another, emits 100..109 delta-only and starts a new
                                    // segment at 110.
                                    if(idDeltaCount >= 8)
                                    {
                                        AddSegment(segmentList, glyphIdArrayList, segment, idDeltaCount);
                                        segment.startCode = code;
                                        segment.idDelta = idDelta;
                                        idDeltaCount = 1;
                                        // The new segment's glyphs start at the end of the list as
                                        // it stands after AddSegment removed the split run's
                                        // entries.
                                        segment.idRangeOffset = TrueTypeOpenConvert.ToUInt16(glyphIdArrayList.Count + 1);
                                    }
                                    else
                                    {
                                        segment.idDelta = idDelta;
                                        idDeltaCount = 1;
                                    }
                                }
                                segment.endCode = code;
                                glyphIdArrayList.Add(index);
                            }
                            else
                            {
                                // A gap ends the segment. It becomes delta-only, after any leading
                                // part, when the trailing equal-delta run exceeds the smaller of 3
                                // and endCode - startCode. Example: a lone code has 1 > 0 and goes
                                // delta-only. A 10-code segment whose last 3 codes share the delta
                                // fails 3 > 3 and stays array-backed with idDelta 0.
                                if(idDeltaCount > Math.Min(3, segment.endCode - segment.startCode))
                                {
                                    AddSegment(segmentList, glyphIdArrayList, segment, idDeltaCount);
                                }
                                else
                                {
                                    segment.idDelta = 0;
                                    MergeOrAddSegment(segmentList, glyphIdArrayList, segment);
                                }
                                segment.endCode = segment.startCode = code;
                                segment.idDelta = CalculateIdDelta(code, index);
                                idDeltaCount = 1;
                                segment.idRangeOffset = TrueTypeOpenConvert.ToUInt16(glyphIdArrayList.Count + 1);
                                glyphIdArrayList.Add(index);
                            }
                        }
                        // The same decision for the final segment. Example: {65→3, 66→4, 67→5}
                        // gives count 3 > 2, so a delta-only segment 65..67 with idDelta -62 and
                        // no list entries.
                        if(idDeltaCount > Math.Min(3, segment.endCode - segment.startCode))
                        {
                            AddSegment(segmentList, glyphIdArrayList, segment, idDeltaCount);
                        }
                        else
                        {
                            segment.idDelta = 0;
                            MergeOrAddSegment(segmentList, glyphIdArrayList, segment);
                        }
                    }
                }
                // Format 4 requires the last segment to end at 0xFFFF. If the last segment reaches
                // 0xFFFF but starts lower, that code is split into its own one-code terminator
                // segment.
                if(segmentList.Count > 0 && segmentList[segmentList.Count - 1].endCode >= 0xFFFF)
                {
                    segment = segmentList[segmentList.Count - 1];
                    if(segment.startCode < 0xFFFF)
                    {
                        segment.endCode = 0xFFFE;
                        segmentList[segmentList.Count - 1] = segment;
                        segment.endCode = 0xFFFF;
                        if(segment.idRangeOffset > 0)
                        {
                            segment.idRangeOffset = 0;
                            // An explicit glyph for 0xFFFF is turned into a delta and its list
                            // entry removed, because it is the last entry in the list. Example:
                            // glyph 7 gives idDelta 8, and 0xFFFF + 8 wraps to 7.
                            segment.idDelta = CalculateIdDelta(segment.endCode, glyphIdArrayList[glyphIdArrayList.Count - 1]);
                            glyphIdArrayList.RemoveAt(glyphIdArrayList.Count - 1);
                        }
                        segment.startCode = 0xFFFF;
                        segmentList.Add(segment);
                    }
                }
                else
                {
                    // No mapping reaches 0xFFFF, so a terminator that maps to glyph 0 is appended.
                    segmentList.Add(new Segment
                    {
                        startCode = 0xFFFF,
                        endCode   = 0xFFFF,
                        idRangeOffset = 0,
                        idDelta   = 1
                    });
                }
                var array = segmentList.ToArray();
                for(var i = 0; i < array.Length; i++)
                {
                    var idRangeOffset = array[i].idRangeOffset;
                    if(idRangeOffset > 0)
                    {
                        // A 1-based list position p becomes (p - 1 + segCount - i) * 2, the byte
                        // distance from slot i of the idRangeOffset array to glyphIdArray[p - 1].
                        // Example: with 2 segments, segment 0 at p = 1 gets (0 + 2 - 0) * 2 = 4.
                        array[i].idRangeOffset = TrueTypeOpenConvert.ToUInt16((idRangeOffset - 1 + array.Length - i) * 2);
                    }
                }
                glyphIdArray = glyphIdArrayList.Count > 0 ? glyphIdArrayList.ToArray() : Empty<ushort>.Array;
                return array;
            }

            internal override ushort format => 4;

            /// <summary>
            /// 16 header bytes, plus four 16-bit arrays over the segments and one over the glyphs.
            /// Example: 2 segments and 2 glyphs give 16 + 16 + 4 = 36 bytes.
            /// </summary>
            internal override uint Length => 16 + 8 * (uint)segments.Length + (uint)glyphIdArray.Length * 2;

            public override bool TryGet(int codePoint, out int glyphIndex)
            {
                if(codePoint <= 65535)
                {
                    var code = (ushort)codePoint;
                    // Segment.CompareTo(ushort) returns 0 when the code lies inside a segment;
                    // codes in the gaps between segments find nothing.
                    if(Collections.ArrayExtensions.BinarySearch(segments, code, out var index))
                    {
                        return TryGet(code, segments[index], index, out glyphIndex);
                    }
                }
                glyphIndex = 0;
                return false;
            }

            /// <summary>
            /// index - segments.Length turns the byte distance from the segment's slot into an
            /// index into glyphIdArray, which directly follows the idRangeOffset array. Example:
            /// idRangeOffset 4, code 66, startCode 65, index 0 and 2 segments give 2 + 1 - 2 = 1.
            /// </summary>
            private bool TryGet(ushort code, Segment segment, int index, out int glyphIndex)
            {
                if(segment.idRangeOffset != 0)
                {
                    // An odd byte offset cannot address a 16-bit entry and is treated as unmapped.
                    if((segment.idRangeOffset & 1) == 0)
                    {
                        var glyphIdIndex = (segment.idRangeOffset >> 1) + (code - segment.startCode) + (index - segments.Length);
                        if(glyphIdIndex < glyphIdArray.Length)
                        {
                            glyphIndex = glyphIdArray[glyphIdIndex];
                        }
                        else
                        {
                            glyphIndex = 0;
                        }
                    }
                    else
                    {
                        glyphIndex = 0;
                    }
                    if(glyphIndex != 0)
                        glyphIndex = (ushort)(glyphIndex + segment.idDelta);
                }
                else
                {
                    // The ushort cast wraps the sum modulo 65536; for the terminator, 0xFFFF + 1
                    // becomes 0.
                    glyphIndex = (ushort)(code + segment.idDelta);
                }
                // A glyph at or beyond the font's glyph count is treated as unmapped.
                if(glyphIndex >= glyphCount)
                    glyphIndex = 0;
                return glyphIndex != 0;
            }

            /// <summary>
            /// Visits every code in every segment, including gap codes filled with zero, which
            /// TryGet drops. The int loop variable keeps code++ from wrapping to 0 after 0xFFFF,
            /// which would otherwise never end the loop.
            /// </summary>
            public override IEnumerator<KeyValuePair<int, int>> GetEnumerator()
            {
                for(var index = 0; index < segments.Length; index++)
                {
                    var segment = segments[index];
                    int code = segment.startCode;
                    while(code <= segment.endCode)
                    {
                        if(TryGet((ushort)code, segment, index, out var glyphIndex))
                        {
                            yield return new KeyValuePair<int, int>(code, glyphIndex);
                        }
                        code++;
                    }
                }
            }

            /// <summary>
            /// Reads segCountX2 at byte 6 and halves it. It then skips searchRange, entrySelector
            /// and rangeShift, and later the 2-byte pad after the endCode array. The glyph array
            /// takes all remaining bytes, two per entry.
            /// </summary>
            internal override void Read(TrueTypeOpenReader reader)
            {
                reader.Offset = 6;
                segments = new Segment[reader.ReadUInt16() >> 1];
                reader.Offset += 6;
                for(var i = 0; i < segments.Length; i++)
                {
                    segments[i].endCode = reader.ReadUInt16();
                }
                reader.Offset += 2;
                for(var i = 0; i < segments.Length; i++)
                {
                    segments[i].startCode = reader.ReadUInt16();
                }
                for(var i = 0; i < segments.Length; i++)
                {
                    segments[i].idDelta = reader.ReadInt16();
                }
                for(var i = 0; i < segments.Length; i++)
                {
                    segments[i].idRangeOffset = reader.ReadUInt16();
                }
                var count = (reader.Length - reader.Offset) >> 1;
                glyphIdArray = count > 0 ? new ushort[count] : Empty<ushort>.Array;
                for(var i = 0; i < glyphIdArray.Length; i++)
                {
                    glyphIdArray[i] = reader.ReadUInt16();
                }
            }

            /// <summary>
            /// Writes the fields in format 4 order with language 0. searchRange is twice the
            /// largest power of two not above segCount, entrySelector is its exponent, and
            /// rangeShift is segCountX2 - searchRange. Example: 5 segments give 8, 2 and 10 - 8 =
            /// 2.
            /// </summary>
            internal override void Write(TrueTypeOpenWriter writer)
            {
                var segCount = TrueTypeOpenConvert.ToUInt16(segments.Length);
                CalculateSearchRange(segCount, out var searchRange, out var entrySelector);

                writer.WriteUInt16(4);
                writer.WriteUInt16(TrueTypeOpenConvert.ToUInt16(Length));
                writer.WriteUInt16(0);
                writer.WriteUInt16(TrueTypeOpenConvert.ToUInt16(2 * segCount));
                writer.WriteUInt16(searchRange);
                writer.WriteUInt16(entrySelector);
                writer.WriteUInt16(TrueTypeOpenConvert.ToUInt16(2 * segCount - searchRange));
                for(var index = 0; index < segments.Length; index++)
                {
                    writer.WriteUInt16(segments[index].endCode);
                }
                // The reserved pad between the endCode and startCode arrays.
                writer.WriteUInt16(0);
                for(var index = 0; index < segments.Length; index++)
                {
                    writer.WriteUInt16(segments[index].startCode);
                }
                for(var index = 0; index < segments.Length; index++)
                {
                    writer.WriteInt16(segments[index].idDelta);
                }
                for(var index = 0; index < segments.Length; index++)
                {
                    writer.WriteUInt16(segments[index].idRangeOffset);
                }
                for(var index = 0; index < glyphIdArray.Length; index++)
                {
                    writer.WriteUInt16(glyphIdArray[index]);
                }
            }

            /// <summary>
            /// Scans the powers of two from 2^16 downward. Example: segCount 1 gives searchRange 2
            /// and entrySelector 0, and segCount 0 falls through to both being 0.
            /// </summary>
            private static ushort CalculateSearchRange(ushort segCount, out ushort searchRange, out ushort entrySelector)
            {
                for(var i = 16; i >= 0; i--)
                {
                    var range = 1 << i;
                    if(range <= segCount)
                    {
                        searchRange = (ushort)(range << 1);
                        entrySelector = (ushort)i;

                        return searchRange;
                    }
                }
                searchRange = 0;
                entrySelector = 0;

                return searchRange;
            }

            /// <summary>
            /// Returns the 16-bit delta for which (code + delta) modulo 65536 equals id, folded
            /// into the short range. Example: code 65 and id 3 give -62; code 0xFFFF and id 7 give
            /// 7 - 65535 + 65536 = 8.
            /// </summary>
            private static short CalculateIdDelta(ushort code, ushort id)
            {
                var idDelta = id - code;
                if(idDelta < short.MinValue)
                {
                    idDelta += 1 << 16;
                }
                else if(idDelta > short.MaxValue)
                {
                    idDelta -= 1 << 16;
                }

                return (short)idDelta;
            }

            /// <summary>
            /// CompareTo(ushort) returns 0 for a code inside the segment, which is what the binary
            /// search in TryGet relies on; CompareTo(Segment) treats overlapping segments as equal.
            /// </summary>
            private struct Segment : IComparable<Segment>, IComparable<ushort>
            {
                internal ushort startCode;
                internal ushort endCode;
                internal ushort idRangeOffset;
                internal short idDelta;

                /// <summary>
                /// A delta-only segment counts all of its codes and an array-backed one counts
                /// none; MergeOrAddSegment uses this for its gap budget.
                /// </summary>
                internal int idDeltaCount => idRangeOffset == 0 ? endCode - startCode + 1 : 0;

                public override string ToString() =>
                    string.Format(null, "startCode = {0}, endCode = {1}, idRangeOffset = {2}, idDelta = {3}", startCode, endCode, idRangeOffset, idDelta);

                public int CompareTo(Segment other)
                {
                    if(endCode < other.startCode)
                        return -1;
                    if(other.endCode < startCode)
                        return 1;
                    return 0;
                }

                public int CompareTo(ushort other)
                {
                    if(endCode < other)
                        return -1;
                    if(startCode > other)
                        return 1;
                    return 0;
                }
            }
        }

        /// <summary>
        /// A trimmed table whose glyphIdArray starts at firstCode. The code found in nameTable's
        /// character-code dictionary, minus firstCode, indexes the array.
        /// </summary>
        private sealed class Format6SubtableData : SubtableData
        {
            private readonly char[] encodingCharacters;
            private readonly Dictionary<char, int> encodingCharacterCodes;
            private readonly int glyphCount;
            private ushort firstCode;
            private ushort[] glyphIdArray;

            internal Format6SubtableData(SubtableKey key, int glyphCount)
            {
                encodingCharacters = nameTable.macintoshRomanEncodingCharacters;
                encodingCharacterCodes = nameTable.macintoshRomanEncodingCharacterCodes;
                this.glyphCount = glyphCount;
            }

            internal override ushort format => 6;

            public override bool TryGet(int codePoint, out int glyphIndex)
            {
                if(codePoint <= 65535 && encodingCharacterCodes.TryGetValue((char)codePoint, out var index))
                {
                    // Codes below firstCode become negative and are rejected together with codes
                    // past the end.
                    index -= firstCode;
                    if(index >= 0 && index < glyphIdArray.Length)
                    {
                        glyphIndex = glyphIdArray[index];
                        return glyphIndex > 0 && glyphIndex < glyphCount;
                    }
                }
                glyphIndex = 0;
                return false;
            }

            public override IEnumerator<KeyValuePair<int, int>> GetEnumerator()
            {
                foreach(var entry in encodingCharacterCodes)
                {
                    var index = entry.Value - firstCode;
                    if(index < 0 || index >= glyphIdArray.Length)
                        continue;
                    var glyphIndex = glyphIdArray[index];
                    if(glyphIndex > 0 && glyphIndex < glyphCount)
                    {
                        yield return new KeyValuePair<int, int>(entry.Key, glyphIndex);
                    }
                }
            }

            internal override void Read(TrueTypeOpenReader reader)
            {
                // After the format, length and language fields come firstCode and the entry count.
                reader.Offset = 6;
                firstCode = reader.ReadUInt16();
                glyphIdArray = new ushort[reader.ReadUInt16()];
                for(var index = 0; index < glyphIdArray.Length; index++)
                {
                    glyphIdArray[index] = reader.ReadUInt16();
                }
            }
        }

        /// <summary>
        /// Groups of consecutive codes that map to consecutive glyphs, searched by binary search;
        /// the glyph is startGlyphID + (code - startCharCode).
        /// </summary>
        private sealed class Format12SubtableData : SubtableData
        {
            private readonly int glyphCount;
            private SequentialMapGroup[] groups;

            internal Format12SubtableData(int glyphCount)
            {
                this.glyphCount = glyphCount;
            }

            internal override ushort format => 12;

            public override bool TryGet(int codePoint, out int glyphIndex)
            {
                // A negative code point becomes a value of at least 0x80000000 after the cast.
                var code = (uint)codePoint;
                if(Collections.ArrayExtensions.BinarySearch(groups, code, out var index))
                {
                    return TryGet(code, groups[index], out glyphIndex);
                }
                glyphIndex = 0;
                return false;
            }

            private bool TryGet(uint charCode, SequentialMapGroup group, out int glyphIndex)
            {
                // Example: a group starting at 0x1F600 with startGlyphID 500 maps 0x1F602 to 502.
                glyphIndex = (int)(group.startGlyphID + (charCode - group.startCharCode));
                if(glyphIndex >= glyphCount)
                    glyphIndex = 0;
                return glyphIndex != 0;
            }

            public override IEnumerator<KeyValuePair<int, int>> GetEnumerator()
            {
                for(var index = 0; index < groups.Length; index++)
                {
                    var group = groups[index];
                    var charCode = group.startCharCode;
                    while(charCode <= group.endCharCode)
                    {
                        if(TryGet(charCode, group, out var glyphIndex))
                        {
                            yield return new KeyValuePair<int, int>((int)charCode, glyphIndex);
                        }
                        charCode++;
                    }
                }
            }

            /// <summary>
            /// The group count sits at byte 12, after the format, reserved, length and language
            /// fields. It is checked against the remaining bytes at 12 per group, so a corrupt
            /// count throws before allocation, and the indexer catches that exception.
            /// </summary>
            internal override void Read(TrueTypeOpenReader reader)
            {
                reader.Offset = 12;
                var groupCount = reader.ReadUInt32();
                if(groupCount > (reader.Length - reader.Offset) / 12)
                    throw new FormatException();
                groups = new SequentialMapGroup[groupCount];
                for(var index = 0; index < groups.Length; index++)
                {
                    groups[index] = new SequentialMapGroup(reader.ReadUInt32(), reader.ReadUInt32(), reader.ReadUInt32());
                }
            }

            /// <summary>
            /// Compares like Segment: 0 for a code inside the group, so the binary search finds the
            /// containing group.
            /// </summary>
            private readonly struct SequentialMapGroup : IComparable<SequentialMapGroup>, IComparable<uint>
            {
                internal readonly uint startCharCode;
                internal readonly uint endCharCode;
                internal readonly uint startGlyphID;

                internal SequentialMapGroup(uint startCharCode, uint endCharCode, uint startGlyphID)
                {
                    this.startCharCode = startCharCode;
                    this.endCharCode = endCharCode;
                    this.startGlyphID = startGlyphID;
                }

                internal uint CharCodeCount => endCharCode - startCharCode + 1;

                public override string ToString() =>
                    string.Format(null, "startCharCode = {0}, endCharCode = {1}, startGlyphID = {2}", startCharCode, endCharCode, startGlyphID);

                public int CompareTo(SequentialMapGroup other)
                {
                    if(endCharCode < other.startCharCode)
                        return -1;
                    if(other.endCharCode < startCharCode)
                        return 1;
                    return 0;
                }

                public int CompareTo(uint other)
                {
                    if(endCharCode < other)
                        return -1;
                    if(startCharCode > other)
                        return 1;
                    return 0;
                }
            }
        }

        /// <summary>
        /// Wraps a Windows encoding 0 subtable so that codes resolve both as single bytes 0x00–0xFF
        /// and under a high-byte prefix in the Unicode Private Use Area. The prefix is the high
        /// byte of the first mapped code in 0xE000–0xF8FF, or 0xF000 if there is none. Example: a
        /// first such code 0xE020 gives prefix 0xE000.
        /// </summary>
        private sealed class WindowsSymbolSubtableData : SubtableData
        {
            private readonly SubtableData baseSubtableData;
            internal readonly ushort puaPrefix;

            internal WindowsSymbolSubtableData(SubtableData baseSubtableData)
            {
                this.baseSubtableData = baseSubtableData;
                foreach(var entry in baseSubtableData)
                {
                    // The cast keeps only the low 16 bits of the key before the range test.
                    var value = (ushort)entry.Key;
                    if(value >= 0xE000 && value <= 0xF8FF)
                    {
                        puaPrefix = (ushort)(value & 0xFF00);
                        break;
                    }
                }
                // 0 means no code was found, since every code in the range has a nonzero high
                // byte.
                if(puaPrefix == 0)
                    puaPrefix = 0xF000;
            }

            /// <summary>
            /// Reports the wrapped subtable's format.
            /// </summary>
            internal override ushort format => baseSubtableData.format;

            /// <summary>
            /// Looks the code up directly first. Byte codes are then retried with the prefix added,
            /// and prefixed codes are retried stripped to their low byte. Example with prefix
            /// 0xF000: 0x41 tries 0xF041, and 0xF041 tries 0x41.
            /// </summary>
            public override bool TryGet(int codePoint, out int glyphIndex)
            {
                if(baseSubtableData.TryGet(codePoint, out glyphIndex))
                    return true;
                if(codePoint <= 0x00FF)
                    return baseSubtableData.TryGet(puaPrefix | codePoint, out glyphIndex);
                if(codePoint < 0xFFFF && (codePoint & 0xFF00) == puaPrefix)
                    return baseSubtableData.TryGet((byte)codePoint, out glyphIndex);
                glyphIndex = 0;
                return false;
            }

            /// <summary>
            /// Yields each base entry, followed by its alias in the other form. An alias is skipped
            /// when the base subtable maps it itself, because that mapping is already yielded as
            /// its own entry.
            /// </summary>
            public override IEnumerator<KeyValuePair<int, int>> GetEnumerator()
            {
                foreach(var entry in baseSubtableData)
                {
                    yield return entry;
                    var value = (ushort)entry.Key;
                    if(value <= 0x00FF)
                    {
                        var code = puaPrefix | value;
                        if(baseSubtableData.TryGet(code, out var _))
                            continue;
                        yield return new KeyValuePair<int, int>(code, entry.Value);
                    }
                    else if((value & 0xFF00) == puaPrefix)
                    {
                        var code = (byte)value;
                        if(baseSubtableData.TryGet(code, out var _))
                            continue;
                        yield return new KeyValuePair<int, int>(code, entry.Value);
                    }
                }
            }

            /// <summary>
            /// The wrapper is built around data that is already decoded and is never parsed.
            /// </summary>
            internal override void Read(TrueTypeOpenReader reader)
            {
                throw new NotSupportedException();
            }
        }

        /// <summary>
        /// A placeholder with no mappings. Formats 0, 2, 4, 8, 10, 12, 13 and 14 each have one
        /// shared instance. Null slots and formats past the table fall back to Instance with format
        /// 0xFFFF, which ToString reports as missing.
        /// </summary>
        private sealed class NotSupportedSubtableData : SubtableData
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private static readonly NotSupportedSubtableData[] instances =
            {
                new NotSupportedSubtableData(0),
                null,
                new NotSupportedSubtableData(2),
                null,
                new NotSupportedSubtableData(4),
                null,
                null,
                null,
                new NotSupportedSubtableData(8),
                null,
                new NotSupportedSubtableData(10),
                null,
                new NotSupportedSubtableData(12),
                new NotSupportedSubtableData(13),
                new NotSupportedSubtableData(14)
            };

            internal static NotSupportedSubtableData Get(ushort format)
            {
                var result = format < instances.Length ? instances[format] : null;
                return result ?? Instance;
            }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            internal static readonly NotSupportedSubtableData Instance = new NotSupportedSubtableData(0xFFFF);

            private NotSupportedSubtableData(ushort format)
            {
                this.format = format;
            }

            internal override ushort format { get; }

            /// <summary>
            /// False here is what makes MainNonUVSSubtable pass over this subtable.
            /// </summary>
            internal override bool IsSupported => false;

            public override bool TryGet(int codePoint, out int glyphIndex)
            {
                glyphIndex = 0;
                return false;
            }

            public override IEnumerator<KeyValuePair<int, int>> GetEnumerator()
            {
                yield break;
            }

            /// <summary>
            /// Reading does nothing, so a placeholder returned by Create parses without error and
            /// stays unsupported.
            /// </summary>
            internal override void Read(TrueTypeOpenReader reader) { }

            public override string ToString() => 
                (ushort)format != 0xFFFF ?
                string.Format(null, "Format {0} TrueType / OpenType font 'cmap' subtable (not supported or invalid)", (ushort)format) :
                "Not supported or missing TrueType / OpenType font 'cmap' subtable";
        }

        /// <summary>
        /// Holds the sorted encoding records and the decoded-data cache keyed by subtable offset.
        /// Its Open stream supplies the raw table bytes that the indexer and the copying Write read
        /// from.
        /// </summary>
        private sealed class SubtablesStorage : TrueTypeOpenFontFileTableData
        {
            internal readonly EncodingRecord[] encodingRecords;
            internal readonly IDictionary<uint, SubtableData> SubtablesData;

            internal SubtablesStorage(TrueTypeOpenFontFile file, EncodingRecord[] encodingRecords, IDictionary<uint, SubtableData> subtablesData)
                : base(file, 0x636D6170u, 0)
            {
                this.encodingRecords = encodingRecords;
                SubtablesData = subtablesData;
            }
        }

        /// <summary>
        /// Reads each encoding record's platform, encoding and offset, then jumps to the subtable
        /// header for format, length and language. Records are kept sorted by key, and a later
        /// record with an equal key is dropped. No subtable data is decoded here.
        /// </summary>
        internal override void Read(TrueTypeOpenReader reader, uint length)
        {
            version = reader.ReadUInt16();
            var subtableCount = reader.ReadUInt16();
            // Encoding records start after the version and count at byte 4, 8 bytes each. This
            // variable tracks the next record because the reader jumps away to each subtable
            // header.
            var encodingRecordOffset = 4u;
            var encodingRecordsList = new List<EncodingRecord>(subtableCount);
            for(var index = 0; index < subtableCount; index++)
            {
                reader.Offset = encodingRecordOffset;
                var platformID = reader.ReadUInt16();
                var encodingID = reader.ReadUInt16();
                var offset = reader.ReadOffset32();
                encodingRecordOffset = reader.Offset;
                reader.Offset = offset;
                var format = reader.ReadUInt16();
                uint subtableLength;
                uint language;
                // The header layout depends on the format. Formats 0, 2, 4 and 6 have 16-bit
                // length and language; 8, 10, 12 and 13 have a 16-bit reserved field and then
                // 32-bit ones; 14 has only a 32-bit length; anything else gets length 0.
                switch(format)
                {
                    case 0:
                    case 2:
                    case 4:
                    case 6:
                        subtableLength = reader.ReadUInt16();
                        language = reader.ReadUInt16();
                        break;
                    case 8:
                    case 10:
                    case 12:
                    case 13:
                        // Skips the reserved field.
                        reader.ReadInt16();
                        subtableLength = reader.ReadUInt32();
                        language = reader.ReadUInt32();
                        break;
                    case 14:
                        subtableLength = reader.ReadUInt32();
                        language = 0;
                        break;
                    default:
                        subtableLength = 0;
                        language = 0;
                        break;
                }
                var encodingRecord = new EncodingRecord(new SubtableKey(platformID, encodingID, language),
                    offset, format, subtableLength);

                // On a miss the search yields the insertion index, which keeps the list sorted.
                if(!Collections.ListExtensions.BinarySearch(encodingRecordsList, encodingRecord.key, out var insertsIndex))
                {
                    encodingRecordsList.Insert(insertsIndex, encodingRecord);
                }
            }
            FixEncodingRecords(encodingRecordsList);
            // Every slot starts with null data and is filled lazily by the indexer.
            subtables = new Subtable[encodingRecordsList.Count];
            // A fresh cache for each Read. Clones from CreateSubset share it, because
            // MemberwiseClone copies the references.
            subtablesStorage = new SubtablesStorage(Font.File, encodingRecordsList.ToArray(), new Dictionary<uint, SubtableData>());
        }

        /// <summary>
        /// A parsed table copies each record's raw bytes. A table built in memory serialises its
        /// data: the header and records take 4 + 8n bytes, the subtables follow, and the header is
        /// written last because the offsets are known only then. Example: one subtable puts its
        /// data at offset 12.
        /// </summary>
        internal override uint Write(TrueTypeOpenWriter writer, out uint? checkSum)
        {
            if(subtablesStorage != null)
            {
                using(var stream = subtablesStorage.Open())
                {
                    return Write(subtablesStorage.encodingRecords, stream, writer, out checkSum);
                }
            }
            writer.Length = TrueTypeOpenConvert.ToUInt32(4 + subtables.Count * 8);
            writer.Offset = writer.Length;
            // Two subtables may share the same data.
            var subtableOffsets = new Dictionary<SubtableData, uint>();
            for(var index = 0; index < subtables.Count; index++)
            {
                var subtableData = subtables[index].data;
                // SubtableData defines no equality, so the dictionary keys on object identity.
                if(subtableOffsets.ContainsKey(subtableData))
                    continue;
                subtableOffsets.Add(subtableData, writer.Offset);
                // The length is grown before the data is written; Format4SubtableData.Length must
                // equal the bytes its Write emits.
                writer.Length += subtableData.Length;
                subtableData.Write(writer);
            }
            writer.Offset = 0;
            writer.WriteUInt16(version);
            writer.WriteUInt16(TrueTypeOpenConvert.ToUInt16(subtables.Count));
            for(var index = 0; index < subtables.Count; index++)
            {
                var subtable = subtables[index];
                writer.WriteUInt16(subtable.key.platformID);
                writer.WriteUInt16(subtable.key.encodingID);
                // Offsets are measured from the start of this table.
                writer.WriteOffset32(subtableOffsets[subtable.data]);
            }
            // Leaves the writer positioned at the end of the table.
            writer.Offset = writer.Length;
            checkSum = null;
            return writer.Length;
        }

        /// <summary>
        /// The filter receives the keys of all parsed records and may remove some. Records whose
        /// key remains are written in their stored order. This overload needs a parsed table,
        /// because it reads subtablesStorage.
        /// </summary>
        internal uint Write(Action<List<SubtableKey>> subtableFilter, Stream fileStream, TrueTypeOpenWriter writer,
            out uint? checkSum)
        {
            var subtableKeys =
                new List<SubtableKey>(Array.ConvertAll(subtablesStorage.encodingRecords,
                    encodingRecord => encodingRecord.key));
            subtableFilter(subtableKeys);
            var encodingRecords =
                Array.FindAll(subtablesStorage.encodingRecords,
                    encodingRecord => subtableKeys.Contains(encodingRecord.key));
            return Write(encodingRecords, fileStream, writer, out checkSum);
        }

        /// <summary>
        /// Copies the bytes at each distinct offset once. Record offsets are taken relative to
        /// fileStream's position on entry, which is assumed to be the table start. Aliases added by
        /// FixEncodingRecords share an offset with their source and are written as records pointing
        /// at a single copy.
        /// </summary>
        private uint Write(EncodingRecord[] encodingRecords, Stream fileStream, TrueTypeOpenWriter writer,
            out uint? checkSum)
        {
            writer.Length = TrueTypeOpenConvert.ToUInt32(4 + encodingRecords.Length * 8);
            writer.Offset = writer.Length;
            // Two encoding records may use the same subtable.
            var subtableOffsets = new Dictionary<uint, uint>();
            var position = fileStream.Position;
            for(var index = 0; index < encodingRecords.Length; index++)
            {
                var encodingRecord = encodingRecords[index];
                if(subtableOffsets.ContainsKey(encodingRecord.offset))
                    continue;
                subtableOffsets.Add(encodingRecord.offset, writer.Offset);
                writer.Length += encodingRecord.length;
                // The position is reset for every record because offsets need not be in ascending
                // order.
                fileStream.Position = position + encodingRecord.offset;
                writer.Write(fileStream, (int)encodingRecord.length);
            }
            writer.Offset = 0;
            writer.WriteUInt16(version);
            writer.WriteUInt16(TrueTypeOpenConvert.ToUInt16(encodingRecords.Length));
            for(var index = 0; index < encodingRecords.Length; index++)
            {
                var encodingRecord = encodingRecords[index];
                writer.WriteUInt16(encodingRecord.key.platformID);
                writer.WriteUInt16(encodingRecord.key.encodingID);
                writer.WriteOffset32(subtableOffsets[encodingRecord.offset]);
            }
            writer.Offset = writer.Length;
            checkSum = null;
            return writer.Length;
        }

        /// <summary>
        /// A shallow copy with the same mapping; the glyph set does not change the table.
        /// </summary>
        internal override TrueTypeOpenFontTable CreateSubset(ICollection<ushort> glyphs) => (TrueTypeOpenFontTable)MemberwiseClone();

        internal override void Subset(TrueTypeOpenFontTable table, ICollection<ushort> glyphs)
        {
        }

        /// <summary>
        /// Normalises the sorted record list in four passes that keep it sorted. Language is
        /// cleared on platform 0 and Windows records, and colliding records are dropped. Platform 0
        /// format 12 and 13 records get an encoding 6 alias. Windows encoding 1 and encoding 10
        /// aliases are added or replaced from platform 0 format 4 and format 12 records. Aliases
        /// reuse the source offset, format and length and are flagged isFix.
        /// </summary>
        private static void FixEncodingRecords(List<EncodingRecord> encodingRecords)
        {
            // Clear the language fields of unicode and windows platform subtables.
            for(var index = 0; index < encodingRecords.Count; index++)
            {
                var record = encodingRecords[index];
                var key = record.key;
                // Only platform 0 and Windows records are changed; Macintosh records keep their
                // language.
                if(key.platformID != 0 && key.platform != nameTable.PlatformID.Windows)
                    continue;
                if(key.language == 0)
                    continue;
                var recordKey = new SubtableKey(key.platformID, key.encodingID, 0);
                // If a language 0 record with the same platform and encoding already exists, this
                // one is removed. Decrementing index revisits the slot, which now holds the next
                // record.
                if(Collections.ListExtensions.BinarySearch(encodingRecords, recordKey, out var insertsIndex))
                {
                    // Sometime two records have the same key except language.
                    encodingRecords.RemoveAt(index);
                    index--;
                    continue;
                }
                // Example: (3, 1, 2) with no (3, 1, 0) becomes (3, 1, 0) at the same offset.
                encodingRecords[index] = new EncodingRecord(recordKey, record.offset, record.format, record.length, true);
            }

            // Add unicode full repertoire subtable for unicode platform format 12 and 13 subtables.
            for(var index = 0; index < encodingRecords.Count; index++)
            {
                var record = encodingRecords[index];
                var key = record.key;
                if(key.platformID != 0)
                    continue;
                // A platform 0 format 12 record outside encodings 4 and 6 gets an encoding 6
                // alias. An existing encoding 6 record is replaced unless it is already format 12.
                if(record.format == 12 && key.encodingID != 4 && key.encodingID != 6)
                {
                    var unicodeBmpKey = new SubtableKey(key.platformID, 6, 0);
                    if(Collections.ListExtensions.BinarySearch(encodingRecords, unicodeBmpKey, out var insertsIndex))
                    {
                        if(encodingRecords[insertsIndex].format != 12)
                        {
                            encodingRecords[insertsIndex] = new EncodingRecord(unicodeBmpKey, record.offset, record.format, record.length, true);
                        }
                    }
                    else
                    {
                        encodingRecords.Insert(insertsIndex, new EncodingRecord(unicodeBmpKey, record.offset, record.format, record.length, true));
                        // An insertion at or before the current record shifts it, so index is
                        // advanced to keep pointing at it.
                        if(insertsIndex <= index)
                            index++;
                    }
                    continue;
                }
                // A format 13 record gets an encoding 6 alias only when no encoding 6 record
                // exists at all.
                if(record.format == 13 && key.encodingID != 6)
                {
                    var unicodeBmpKey = new SubtableKey(key.platformID, 6, 0);
                    if(Collections.ListExtensions.BinarySearch(encodingRecords, unicodeBmpKey, out var insertsIndex))
                        continue;
                    encodingRecords.Insert(insertsIndex, new EncodingRecord(unicodeBmpKey, record.offset, record.format, record.length, true));
                    if(insertsIndex <= index)
                        index++;
                }
            }

            // Add windows unicode BMP subtable if not exists, and unicode platform BMP subtable exists.
            var windowsUnicodeBmpKey = new SubtableKey((ushort)nameTable.PlatformID.Windows, 1, 0);
            var isWindowsUnicodeBmpExists = Collections.ListExtensions.BinarySearch(encodingRecords, windowsUnicodeBmpKey, out var indexToInsertWindowsUnicodeBmp);
            // A Windows encoding 1 alias is created, or replaces the existing record, when that
            // record is missing or not format 4.
            if(!isWindowsUnicodeBmpExists || encodingRecords[indexToInsertWindowsUnicodeBmp].format != 4)
            {
                // Check unicode platform BMP subtables.
                if(TryFind(encodingRecords, new SubtableKey(0, 3, 0), 4, out var foundIndex) &&
                    !TryFind(encodingRecords, new SubtableKey(1, 0, 0), 0, out var _) ||
                    TryFind(encodingRecords, new SubtableKey(0, 4, 0), 4, out foundIndex) ||
                    TryFind(encodingRecords, new SubtableKey(0, 1, 0), 4, out foundIndex) &&
                    !TryFind(encodingRecords, new SubtableKey(1, 0, 0), 0, out var _))
                {
                    var subtable = encodingRecords[foundIndex];
                    var newRecord = new EncodingRecord(windowsUnicodeBmpKey, subtable.offset, subtable.format, subtable.length, true);
                    if(isWindowsUnicodeBmpExists)
                    {
                        encodingRecords[indexToInsertWindowsUnicodeBmp] = newRecord;
                    }
                    else
                    {
                        // The index from the failed search is the sorted insertion point.
                        encodingRecords.Insert(indexToInsertWindowsUnicodeBmp, newRecord);
                    }
                }
            }

            // Add windows unicode full repertoire subtable if not exists, and format 12 subtable exists.
            var windowsUnicodeFullRepertoireKey = new SubtableKey((ushort)nameTable.PlatformID.Windows, 10, 0);
            var isWindowsUnicodeFullRepertoireExists = Collections.ListExtensions.BinarySearch(encodingRecords, windowsUnicodeFullRepertoireKey, out var indexToInsertWindowsUnicodeFullRepertoire);
            // A Windows encoding 10 alias is created, or replaces the existing record, when that
            // record is missing or not format 12; the source is (0, 4) or (0, 6) format 12.
            if(!isWindowsUnicodeFullRepertoireExists || encodingRecords[indexToInsertWindowsUnicodeFullRepertoire].format != 12)
            {
                // Check unicode platform full repertoire subtables.
                if(TryFind(encodingRecords, new SubtableKey(0, 4, 0), 12, out var foundIndex) ||
                    TryFind(encodingRecords, new SubtableKey(0, 6, 0), 12, out foundIndex))
                {
                    var subtable = encodingRecords[foundIndex];
                    var newRecord = new EncodingRecord(windowsUnicodeFullRepertoireKey, subtable.offset, subtable.format, subtable.length, true);
                    if(isWindowsUnicodeFullRepertoireExists)
                    {
                        encodingRecords[indexToInsertWindowsUnicodeFullRepertoire] = newRecord;
                    }
                    else
                    {
                        encodingRecords.Insert(indexToInsertWindowsUnicodeFullRepertoire, newRecord);
                    }
                }
            }
        }

        /// <summary>
        /// The offset is measured from the table start, and the length comes from the subtable
        /// header (0 for unrecognised formats). isFix marks records added or rewritten by
        /// FixEncodingRecords. Comparison uses only the key.
        /// </summary>
        private readonly struct EncodingRecord : IComparable<EncodingRecord>, IComparable<SubtableKey>
        {
            internal readonly SubtableKey key;
            internal readonly uint offset;
            internal readonly ushort format;
            internal readonly uint length;
            internal readonly bool isFix;

            internal EncodingRecord(SubtableKey key, uint offset, ushort format, uint length, bool isFix = false)
            {
                this.key = key;
                this.offset = offset;
                this.format = format;
                this.length = length;
                this.isFix = isFix;
            }

            public override string ToString() =>
                string.Format(null, "{0}, format = {1}, offset = {2}, length = {3}, isFix = {4}", key, format, offset, length, isFix);

            public int CompareTo(EncodingRecord other) => key.CompareTo(other.key);

            public int CompareTo(SubtableKey other) => key.CompareTo(other);
        }

        /// <summary>
        /// True only when the key exists and that record has the given format. On a miss, index is
        /// the insertion point.
        /// </summary>
        private static bool TryFind(List<EncodingRecord> encodingRecords, SubtableKey key, ushort format, out int index) =>
            Collections.ListExtensions.BinarySearch(encodingRecords, key, out index) && encodingRecords[index].format == format;
    }
}
