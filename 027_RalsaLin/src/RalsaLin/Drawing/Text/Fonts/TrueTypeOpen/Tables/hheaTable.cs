/*
 * Holds the hhea table's horizontal metrics header, which is read and written as a fixed 36-byte
 * record. Read consumes the four reserved 16-bit words without storing them, and Write emits zeros
 * in their place, so nonzero reserved data in the source is not kept. hmtxTable reads
 * numberOfHMetrics to size its advance array. ascender, descender, lineGap and advanceWidthMax are
 * exposed internally for other code to read.
 */
namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.Tables
{
    using System.Collections.Generic;

    using TrueTypeOpen.IO;

    /// <summary>
    /// Describes metrics information for the font in the horizontal direction.
    /// </summary>
    internal sealed class hheaTable : TrueTypeOpenFontTable
    {
        #region Fields

        private ushort majorVersion;

        private ushort minorVersion;

        internal short ascender;

        internal short descender;

        internal short lineGap;

        internal ushort advanceWidthMax;

        private short minLeftSideBearing;

        private short minRightSideBearing;

        private short xMaxExtent;

        private short caretSlopeRise;

        private short caretSlopeRun;

        private short caretOffset;
        
        // (reserved)
        // (reserved)
        // (reserved)
        // (reserved)

        private short metricDataFormat;

        /// <summary>
        /// Count of full advance and bearing pairs in hmtx; hmtxTable.Read sizes its advance array
        /// from it.
        /// </summary>
        internal ushort numberOfHMetrics;

        #endregion

        internal static TrueTypeOpenFontTable Create()
        {
            return new hheaTable();
        }

        public override uint TableTag
        {
            get { return (uint)KnownTableTag.hhea; }
        }

        protected override bool IsShareable
        {
            get { return true; }
        }

        /// <summary>
        /// Field order must match Write. FWORD and UFWORD values are signed and unsigned 16-bit
        /// font units.
        /// </summary>
        internal override void Read(TrueTypeOpenReader reader, uint length)
        {
            this.majorVersion = reader.ReadUInt16();
            this.minorVersion = reader.ReadUInt16();
            this.ascender = reader.ReadFWORD();
            this.descender = reader.ReadFWORD();
            this.lineGap = reader.ReadFWORD();
            this.advanceWidthMax = reader.ReadUFWORD();
            this.minLeftSideBearing = reader.ReadFWORD();
            this.minRightSideBearing = reader.ReadFWORD();
            this.xMaxExtent = reader.ReadFWORD();
            this.caretSlopeRise = reader.ReadInt16();
            this.caretSlopeRun = reader.ReadInt16();
            this.caretOffset = reader.ReadInt16();
            // The four reserved words are read only to advance the reader to metricDataFormat.
            reader.ReadInt16();
            reader.ReadInt16();
            reader.ReadInt16();
            reader.ReadInt16();
            this.metricDataFormat = reader.ReadInt16();
            this.numberOfHMetrics = reader.ReadUInt16();
        }

        internal override uint Write(TrueTypeOpenWriter writer, out uint? checkSum)
        {
            // The 36 bytes are eighteen 16-bit fields, including the four reserved ones.
            writer.Length = 36;
            writer.WriteUInt16(this.majorVersion);
            writer.WriteUInt16(this.minorVersion);
            writer.WriteFWORD(this.ascender);
            writer.WriteFWORD(this.descender);
            writer.WriteFWORD(this.lineGap);
            writer.WriteUFWORD(this.advanceWidthMax);
            writer.WriteFWORD(this.minLeftSideBearing);
            writer.WriteFWORD(this.minRightSideBearing);
            writer.WriteFWORD(this.xMaxExtent);
            writer.WriteInt16(this.caretSlopeRise);
            writer.WriteInt16(this.caretSlopeRun);
            writer.WriteInt16(this.caretOffset);
            writer.WriteInt16(0); // (reserved)
            writer.WriteInt16(0); // (reserved)
            writer.WriteInt16(0); // (reserved)
            writer.WriteInt16(0); // (reserved)
            writer.WriteInt16(this.metricDataFormat);
            writer.WriteUInt16(this.numberOfHMetrics);

            checkSum = null;
            return writer.Length;
        }

        /// <summary>
        /// Returns a shallow copy; all fields are value types, so edits to the copy do not reach
        /// this table.
        /// </summary>
        internal override TrueTypeOpenFontTable CreateSubset(ICollection<ushort> glyphs)
        {
            return this.MemberwiseClone();
        }

        internal override void Subset(TrueTypeOpenFontTable table, ICollection<ushort> glyphs)
        {
        }
    }
}
