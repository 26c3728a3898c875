/*
 * Loads the glyf table's glyph headers and writes glyph data back, either in the source layout or
 * in a new one. Read depends on the loca offsets: it parses only the 10-byte header of each
 * non-empty glyph and, for composite glyphs, the component glyph indices, which it gathers into
 * one shared list. The raw glyph bytes stay in a GlyphsStorage tied to the font file, together
 * with the loca offsets that were used. The one-argument Write rewrites each header from items and
 * copies the rest of each glyph from storage. The other Write, reached through glyfWriteOnlyTable,
 * copies whole glyphs into positions given by a caller's offset array.
 */
namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.Tables
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.IO;

    using TrueTypeOpen.IO;

    internal sealed class glyfTable : TrueTypeOpenFontTable
    {
        #region Fields

        /// <summary>
        /// Holds one header per glyph, indexed by glyph id. An empty glyph keeps the default
        /// header, which NumberOfContours reports as 0 contours.
        /// </summary>
        internal GlyphHeader[] items;

        /// <summary>
        /// Holds the component glyph indices of every composite glyph, concatenated in read order.
        /// Each header's compositeGlyphIndexOffset to compositeGlyphIndexNextOffset names its own
        /// range in this list.
        /// </summary>
        internal List<ushort> compositeGlyphIndices;

        /// <summary>
        /// Supplies the raw glyph bytes for the one-argument Write and the source positions for the
        /// other Write; only Read sets it.
        /// </summary>
        private GlyphsStorage glyphsStorage;

        #endregion

        #region Properties

        public override uint TableTag
        {
            get { return (uint)KnownTableTag.glyf; }
        }

        protected override bool IsShareable
        {
            get { return true; }
        }

        /// <summary>
        /// Read fetches the loca table, so loca has to be loaded before this table.
        /// </summary>
        public override IEnumerable<uint> Dependencies
        {
            get
            {
                yield return (uint)KnownTableTag.loca;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private IGlyphMetricsProvider numberOfContours;
        /// <summary>
        /// Created on first access and then reused; reading from it requires Read to have filled
        /// items.
        /// </summary>
        public IGlyphMetricsProvider NumberOfContours
        {
            get { return this.numberOfContours ?? (this.numberOfContours = new NumberOfContoursProvider(this)); }
        }

        #endregion

        internal static TrueTypeOpenFontTable Create()
        {
            return new glyfTable();
        }

        /// <summary>
        /// Walks the loca offsets pairwise: glyph i spans from the current start to entry i+1, and
        /// only a span with positive length is parsed. Short offsets are stored halved, hence the
        /// shift left by one. Example: short entries 0, 15, 15, 25 give byte offsets 0, 30, 30, 50,
        /// so glyph 0 is read at 0, glyph 1 is empty and keeps a default header, and glyph 2 is
        /// read at 30.
        /// </summary>
        internal override void Read(TrueTypeOpenReader reader, uint length)
        {
            var offsets = this.Font.GetTable<locaTable>(KnownTableTag.loca).offsets;
            // loca has one entry more than there are glyphs; the last entry marks the end of the
            // glyph data.
            var items = new GlyphHeader[offsets.Length - 1];
            var compositeIndices = new List<ushort>();
            uint offset, off;
            if (offsets is ushort[])
            {
                var is_2 = (ushort[])offsets;
                offset = (uint)is_2[0] << 1;
                for (var i = 0; i < items.Length; i++)
                {
                    off = (uint)is_2[i + 1] << 1;
                    // The start advances only after a glyph is read, so an entry that is not above
                    // the current start leaves the start unchanged.
                    if (off > offset)
                    {
                        reader.Offset = offset;
                        items[i] = GlyphHeader.Read(reader, compositeIndices);
                        offset = off;
                    }
                }
            }
            else if (offsets is uint[])
            {
                var is_4 = (uint[])offsets;
                offset = is_4[0];
                for (var i = 0; i < items.Length; i++)
                {
                    off = is_4[i + 1];
                    if (off > offset)
                    {
                        reader.Offset = offset;
                        items[i] = GlyphHeader.Read(reader, compositeIndices);
                        offset = off;
                    }
                }
            }

            this.items = items;
            this.compositeGlyphIndices = compositeIndices;
            // Storage keeps the same offsets array, so Write later sees exactly the layout that
            // Read used.
            this.glyphsStorage = new GlyphsStorage(this.Font.File, offsets);
        }

        /// <summary>
        /// Emits each non-empty glyph as its header from items followed by its remaining bytes from
        /// storage, keeping the source layout. offset begins 10 bytes past a glyph's start, which
        /// skips the header already written from items. Example with byte offsets 0, 30, 30, 50:
        /// glyph 0 writes its header plus 20 bytes and offset becomes 40; glyph 1 gives 30 - 40 =
        /// -10 and is skipped; glyph 2 writes its header plus 10 bytes, for 50 bytes in all.
        /// </summary>
        internal override uint Write(TrueTypeOpenWriter writer, out uint? checkSum)
        {
            using (var stream = this.glyphsStorage.Open())
            {
                // Glyph offsets are relative to where the opened stream starts, so every seek is
                // computed from this position.
                var position = stream.Position;
                if (this.glyphsStorage.Offsets is ushort[])
                {
                    var is_2 = (ushort[])this.glyphsStorage.Offsets;
                    // The last loca entry is the total size of the glyph data.
                    writer.Length = (uint)is_2[this.items.Length] << 1;
                    var offset = ((uint)is_2[0] << 1) + 10;
                    for (var i = 0; i < this.items.Length; i++)
                    {
                        var off = (uint)is_2[i + 1] << 1;
                        var length = (int)(off - offset);
                        // An empty glyph gives -10 here and writes nothing; a glyph of exactly 10
                        // bytes gives 0 and writes its header alone.
                        if (length >= 0)
                        {
                            this.items[i].Write(writer);
                            stream.Position = position + offset;
                            writer.Write(stream, length);
                            offset = off + 10;
                        }
                    }
                }
                else if (this.glyphsStorage.Offsets is uint[])
                {
                    var is_4 = (uint[])this.glyphsStorage.Offsets;
                    writer.Length = is_4[this.items.Length];
                    var offset = is_4[0] + 10;
                    for (var i = 0; i < this.items.Length; i++)
                    {
                        var off = is_4[i + 1];
                        var length = (int)(off - offset);
                        if (length >= 0)
                        {
                            this.items[i].Write(writer);
                            stream.Position = position + offset;
                            writer.Write(stream, length);
                            offset = off + 10;
                        }
                    }
                }
            }

            checkSum = null;
            return writer.Length;
        }

        /// <summary>
        /// Copies whole glyphs, bytes unchanged, into the layout given by offsets. Each glyph is
        /// read from fileStream at the table start plus that glyph's stored source offset, and the
        /// caller must first position fileStream at the table start. The same index j addresses
        /// both arrays, so the new offsets must keep the source glyph ids, with dropped glyphs
        /// given zero length. Example: new uint offsets 0, 40, 40, 60 copy 40 bytes of glyph 0,
        /// skip glyph 1, and copy 20 bytes of glyph 2 from its source start, for a length of 60.
        /// </summary>
        internal uint Write(Array offsets, Stream fileStream, TrueTypeOpenWriter writer, out uint? checkSum)
        {
            var position = fileStream.Position;
            uint offset, off;
            int length, i;
            if (offsets is ushort[])
            {
                var is_2 = (ushort[])offsets;
                // i is the glyph count, one less than the number of entries.
                i = is_2.Length - 1;
                writer.Length = (uint)is_2[i] << 1;
                offset = (uint)is_2[0] << 1;
                if (this.glyphsStorage.Offsets is ushort[])
                {
                    var is_3 = (ushort[])this.glyphsStorage.Offsets;
                    for (var j = 0; j < i; j++)
                    {
                        off = (uint)is_2[j + 1] << 1;
                        length = (int)(off - offset);
                        // Only glyphs with a positive length in the new layout are copied, and
                        // offset advances only then.
                        if (length > 0)
                        {
                            // Stored short source offsets are halved, so they are doubled to get
                            // the byte position.
                            fileStream.Position = position + (is_3[j] << 1);
                            writer.Write(fileStream, length);
                            offset = off;
                        }
                    }
                }
                else if (this.glyphsStorage.Offsets is uint[])
                {
                    var is_4 = (uint[])this.glyphsStorage.Offsets;
                    for (var j = 0; j < i; j++)
                    {
                        off = (uint)is_2[j + 1] << 1;
                        length = (int)(off - offset);
                        if (length > 0)
                        {
                            // This branch handles new short offsets combined with long source
                            // offsets.
                            fileStream.Position = position + is_4[j];
                            writer.Write(fileStream, length);
                            offset = off;
                        }
                    }
                }
            }
            else if (offsets is uint[])
            {
                var is_5 = (uint[])offsets;
                i = is_5.Length - 1;
                writer.Length = is_5[i];
                offset = is_5[0];
                var is_6 = (uint[])this.glyphsStorage.Offsets;
                for (var j = 0; j < i; j++)
                {
                    off = is_5[j + 1];
                    length = (int)(off - offset);
                    if (length > 0)
                    {
                        fileStream.Position = position + is_6[j];
                        writer.Write(fileStream, length);
                        offset = off;
                    }
                }
            }

            checkSum = null;
            return writer.Length;
        }

        /// <summary>
        /// Returns a shallow copy, so the subset shares items, the composite index list and the
        /// storage with this table.
        /// </summary>
        internal override TrueTypeOpenFontTable CreateSubset(ICollection<ushort> glyphs)
        {
            return this.MemberwiseClone();
        }

        internal override void Subset(TrueTypeOpenFontTable table, ICollection<ushort> glyphs)
        {
        }

        #region Inner Types

        /// <summary>
        /// Holds the flag bits of a composite glyph component record. Read consults only
        /// MORE_COMPONENTS, ARG_1_AND_2_ARE_WORDS and the three scale flags, to find where the next
        /// record starts.
        /// </summary>
        [Flags]
        private enum CompositeGlyphFlags : ushort
        {
            ARG_1_AND_2_ARE_WORDS = 0x0001,

            ARGS_ARE_XY_VALUES = 0x0002,

            ROUND_XY_TO_GRID = 0x0004,

            WE_HAVE_A_SCALE = 0x0008,

            MORE_COMPONENTS = 0x0020,

            WE_HAVE_AN_X_AND_Y_SCALE = 0x0040,

            WE_HAVE_A_TWO_BY_TWO = 0x0080,

            WE_HAVE_INSTRUCTIONS = 0x0100,

            USE_MY_METRICS = 0x0200,

            OVERLAP_COMPOUND = 0x0400,

            SCALED_COMPONENT_OFFSET = 0x0800,

            UNSCALED_COMPONENT_OFFSET = 0x1000,

            /// <summary>
            /// Nothing in this file tests these bits.
            /// </summary>
            Reserved = 0xE010
        }

        // GlyphDescription
        internal struct GlyphHeader
        {
            internal readonly short numberOfContours;

            internal readonly short xMin;

            internal readonly short yMin;

            internal readonly short xMax;

            internal readonly short yMax;

            /// <summary>
            /// Start of this glyph's component indices in compositeGlyphIndices; it is set only for
            /// composite glyphs.
            /// </summary>
            internal int compositeGlyphIndexOffset;

            /// <summary>
            /// Exclusive end of that range; for simple glyphs both values stay 0.
            /// </summary>
            internal int compositeGlyphIndexNextOffset;

            private GlyphHeader(short numberOfContours, short xMin, short yMin, short xMax, short yMax)
            {
                this.numberOfContours = numberOfContours;
                this.xMin = xMin;
                this.yMin = yMin;
                this.xMax = xMax;
                this.yMax = yMax;
                this.compositeGlyphIndexOffset = 0;
                this.compositeGlyphIndexNextOffset = 0;
            }

            /// <summary>
            /// Reports 0 whenever the bounding box collapses to a point, whatever the stored count;
            /// for example xMin = xMax = 5 and yMin = yMax = 0 gives 0.
            /// </summary>
            internal int NumberOfContours
            {
                get
                {
                    return this.xMax - this.xMin == 0 && this.yMax - this.yMin == 0 ? 0 : numberOfContours;
                }
            }

            /// <summary>
            /// Reads the 10-byte header at the reader's position. A negative contour count marks a
            /// composite glyph: for each component, the flags and glyph index are read and the
            /// index is appended to compositeIndices. The component's arguments and transform are
            /// then skipped to reach the next component. Example: flags with ARG_1_AND_2_ARE_WORDS
            /// and WE_HAVE_AN_X_AND_Y_SCALE skip 4 + 4 = 8 bytes.
            /// </summary>
            internal static GlyphHeader Read(TrueTypeOpenReader reader, List<ushort> compositeIndices)
            {
                var numberOfContours = reader.ReadInt16();
                var xMin = reader.ReadInt16();
                var yMin = reader.ReadInt16();
                var xMax = reader.ReadInt16();
                var yMax = reader.ReadInt16();
                var result = new GlyphHeader(numberOfContours, xMin, yMin, xMax, yMax);
                if (numberOfContours < 0)
                {
                    result.compositeGlyphIndexOffset = compositeIndices.Count;
                    while (true)
                    {
                        var flags = (CompositeGlyphFlags)reader.ReadUInt16();
                        compositeIndices.Add(reader.ReadUInt16());
                        // The last component's arguments are not skipped, because nothing after
                        // them is read.
                        if ((flags & CompositeGlyphFlags.MORE_COMPONENTS) == 0)
                        {
                            break;
                        }

                        var length = (flags & CompositeGlyphFlags.ARG_1_AND_2_ARE_WORDS) == 0 ? 2 : 4;
                        // Only the first matching scale flag in this chain adds bytes, either 2, 4
                        // or 8.
                        if ((flags & CompositeGlyphFlags.WE_HAVE_A_SCALE) != 0)
                        {
                            length += 2;
                        }
                        else if ((flags & CompositeGlyphFlags.WE_HAVE_AN_X_AND_Y_SCALE) != 0)
                        {
                            length += 4;
                        }
                        else if ((flags & CompositeGlyphFlags.WE_HAVE_A_TWO_BY_TWO) != 0)
                        {
                            length += 8;
                        }

                        reader.Offset += (uint)length;
                    }

                    result.compositeGlyphIndexNextOffset = compositeIndices.Count;
                }

                return result;
            }

            /// <summary>
            /// Writes only the 10 header bytes; the rest of the glyph comes from storage.
            /// </summary>
            internal void Write(TrueTypeOpenWriter writer)
            {
                writer.WriteInt16(this.numberOfContours);
                writer.WriteInt16(this.xMin);
                writer.WriteInt16(this.yMin);
                writer.WriteInt16(this.xMax);
                writer.WriteInt16(this.yMax);
            }

            #region DebugView

            public override string ToString()
            {
                return string.Format("numberOfContours = {0}, xMin = {1}, yMin = {2}, xMax = {3}, yMax = {4}", 
                    this.numberOfContours, this.xMin, this.yMin, this.xMax, this.yMax);
            }

            #endregion
        }

        #endregion

        #region NumberOfContourProvider
        /// <summary>
        /// Provides access to number of contours information for every glyph.
        /// </summary>
        private sealed class NumberOfContoursProvider : GlyphMetricsProvider
        {
            public NumberOfContoursProvider(glyfTable table)
                : base(table)
            { }

            /// <summary>
            /// Indexes items directly, so glyphIndex must be below the glyph count taken from loca.
            /// </summary>
            public override int this[int glyphIndex]
            {
                get { return this.table.items[glyphIndex].NumberOfContours; }
            }
        }
        #endregion

        #region GlyphsStorage

        /// <summary>
        /// Ties the font file's glyf data to the loca offsets used to read it; Open supplies the
        /// stream that the one-argument Write copies from.
        /// </summary>
        private sealed class GlyphsStorage : TrueTypeOpenFontFileTableData
        {
            internal readonly Array Offsets;

            public GlyphsStorage(TrueTypeOpenFontFile file, Array offsets)
                : base(file, (uint)KnownTableTag.glyf, 0)
            {
                this.Offsets = offsets;
            }
        }

        #endregion

        #region GlyphMetricsProvider
        /// <summary>
        /// Describes an object which keeps all the glyphs metrics.
        /// </summary>
        private abstract class GlyphMetricsProvider : IGlyphMetricsProvider
        {
            protected readonly glyfTable table;

            protected GlyphMetricsProvider(glyfTable table)
            { this.table = table; }

            public abstract int this[int glyphIndex]
            {
                get;
            }
        }
        #endregion
    }
}
