/*
 * Models the fixed records at the start of a TrueType/OpenType font. The first is the offset
 * table, which holds the sfnt version, the table count and the binary-search hints. The second is
 * the per-table directory record, which holds a tag, checksum, offset and length. Both are
 * immutable structs. Their static Read pulls fields from a TrueTypeOpenReader in stream order, and
 * Write emits them to a TrueTypeOpenWriter in that same order. Table records order and compare by
 * tag alone, so a tag-sorted record array can be searched directly with a uint tag.
 */
using System;
using RalsaLin.Office.Collections;

namespace RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen.IO
{
    internal readonly struct OffsetTable
    {
        internal readonly uint sfntVersion;
        internal readonly ushort numTables;
        internal readonly ushort searchRange;
        internal readonly ushort entrySelector;
        internal readonly ushort rangeShift;

        OffsetTable(uint sfntVersion, ushort numTables, ushort searchRange, ushort entrySelector, ushort rangeShift)
        {
            this.sfntVersion = sfntVersion;
            this.numTables = numTables;
            this.searchRange = searchRange;
            this.entrySelector = entrySelector;
            this.rangeShift = rangeShift;
        }

        /// <summary>
        /// The caller has already consumed sfntVersion and numTables from the stream, so only the
        /// three search-hint fields are read here. The reader must therefore sit just after
        /// numTables.
        /// </summary>
        internal static OffsetTable Read(uint sfntVersion, ushort numTables, TrueTypeOpenReader reader)
        {
            return new OffsetTable(sfntVersion, numTables, reader.ReadUInt16(), reader.ReadUInt16(), reader.ReadUInt16());
        }

        /// <summary>
        /// Writes all five fields, including the two the caller passed to Read, so the output
        /// matches the on-disk header layout.
        /// </summary>
        internal void Write(TrueTypeOpenWriter writer)
        {
            writer.WriteUInt32(sfntVersion);
            writer.WriteUInt16(numTables);
            writer.WriteUInt16(searchRange);
            writer.WriteUInt16(entrySelector);
            writer.WriteUInt16(rangeShift);
        }

        public override string ToString()
        {
            return string.Format(null, "sfntVersion = {0}, numTables = {1}, searchRange = {2}, entrySelector = {3}, rangeShift = {4}", (FontFileTag)sfntVersion, numTables, searchRange, entrySelector, rangeShift);
        }

        /// <summary>
        /// Takes the largest n = 2^i not above numTables, trying i from 16 down. For example,
        /// numTables = 10 stops at i = 3 and n = 8, giving searchRange = 8 &lt;&lt; 4 = 128 and
        /// entrySelector = 3. With numTables = 0 no n qualifies, so both outputs fall back to 0.
        /// </summary>
        static ushort CalculateSearchRange(ushort numTables, out ushort searchRange, out ushort entrySelector)
        {
            for (int i = 16; i >= 0; i--)
            {
                int n = 1 << i;
                if (n <= numTables)
                {
                    searchRange = (ushort)(n << 4);
                    entrySelector = (ushort)i;
                    return searchRange;
                }
            }
            searchRange = 0;
            entrySelector = 0;
            return searchRange;
        }
    }

    internal readonly struct TableRecord : IComparable<TableRecord>, IComparable<uint>
    {
        internal readonly uint tableTag;
        internal readonly uint checkSum;
        internal readonly uint offset;
        internal readonly uint length;

        internal TableRecord(uint tableTag, uint checkSum, uint offset, uint length)
        {
            this.tableTag = tableTag;
            this.checkSum = checkSum;
            this.offset = offset;
            this.length = length;
        }

        internal static TableRecord Read(TrueTypeOpenReader reader)
        {
            return new TableRecord(reader.ReadTag(), reader.ReadUInt32(), reader.ReadOffset32(), reader.ReadUInt32());
        }

        internal void Write(TrueTypeOpenWriter writer)
        {
            writer.WriteTag(tableTag);
            writer.WriteUInt32(checkSum);
            writer.WriteOffset32(offset);
            writer.WriteUInt32(length);
        }

        public override string ToString()
        {
            return string.Format(null, "tableTag = '{0}', checkSum = {1}, offset = {2}, length = {3}", TrueTypeOpenConvert.ToTagString(tableTag), checkSum, offset, length);
        }

        /// <summary>
        /// Only tableTag takes part, so two records with the same tag compare equal whatever their
        /// offsets or lengths.
        /// </summary>
        public int CompareTo(TableRecord other)
        {
            if (this.tableTag < other.tableTag) return -1;
            if (this.tableTag > other.tableTag) return 1;
            return 0;
        }

        /// <summary>
        /// Lets a tag-sorted TableRecord array be searched for a raw uint tag without building a
        /// TableRecord key.
        /// </summary>
        public int CompareTo(uint other)
        {
            if (this.tableTag < other) return -1;
            if (this.tableTag > other) return 1;
            return 0;
        }
    }
}
