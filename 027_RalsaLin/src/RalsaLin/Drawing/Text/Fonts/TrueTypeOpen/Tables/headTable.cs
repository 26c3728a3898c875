/*
 * Holds the head table's fields, which are read and written in the table's fixed field order as a
 * 54-byte record. Read copies each field from the reader, and Write emits them back unchanged. Any
 * field a caller edits between the two, such as the internal bounds, checkSumAdjustment or
 * indexToLocFormat, is therefore what gets written. Subsetting returns a shallow copy and changes
 * nothing.
 */
namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.Tables
{
    using System.Collections.Generic;

    using TrueTypeOpen.IO;

    /// <summary>
    /// This table gives global information about the font.
    /// </summary>
    internal class headTable : TrueTypeOpenFontTable
    {
        #region Fields

        private ushort majorVersion;

        private ushort minorVersion;

        private int fontRevision;

        /// <summary>
        /// Written back exactly as stored; this class does not compute it.
        /// </summary>
        internal uint checkSumAdjustment;

        private uint magicNumber;

        private ushort flags;

        internal ushort unitsPerEm;

        private long created;

        private long modified;

        internal short xMin;

        internal short yMin;

        internal short xMax;

        internal short yMax;

        internal ushort macStyle;

        private ushort lowestRecPPEM;

        private short fontDirectionHint;

        /// <summary>
        /// Under the OpenType spec, 0 means the loca entries are halved 16-bit offsets and 1 means
        /// they are 32-bit offsets.
        /// </summary>
        internal short indexToLocFormat;

        private short glyphDataFormat;

        #endregion

        internal static TrueTypeOpenFontTable Create()
        {
            return new headTable();
        }

        public override uint TableTag
        {
            get { return (uint)KnownTableTag.head; }
        }

        /// <summary>
        /// Reads the fields in file order, which must match the order in Write exactly. created and
        /// modified are 64-bit LONGDATETIME values, and fontRevision is a 16.16 Fixed value.
        /// </summary>
        internal override void Read(TrueTypeOpenReader reader, uint length)
        {
            this.majorVersion = reader.ReadUInt16();
            this.minorVersion = reader.ReadUInt16();
            this.fontRevision = reader.ReadFixed();
            this.checkSumAdjustment = reader.ReadUInt32();
            this.magicNumber = reader.ReadUInt32();
            this.flags = reader.ReadUInt16();
            this.unitsPerEm = reader.ReadUInt16();
            this.created = reader.ReadLONGDATETIME();
            this.modified = reader.ReadLONGDATETIME();
            this.xMin = reader.ReadInt16();
            this.yMin = reader.ReadInt16();
            this.xMax = reader.ReadInt16();
            this.yMax = reader.ReadInt16();
            this.macStyle = reader.ReadUInt16();
            this.lowestRecPPEM = reader.ReadUInt16();
            this.fontDirectionHint = reader.ReadInt16();
            this.indexToLocFormat = reader.ReadInt16();
            this.glyphDataFormat = reader.ReadInt16();
        }

        internal override uint Write(TrueTypeOpenWriter writer, out uint? checkSum)
        {
            // The 54 bytes are 2+2+4+4+4+2+2+8+8 = 36, followed by nine 16-bit fields.
            writer.Length = 54;
            writer.WriteUInt16(this.majorVersion);
            writer.WriteUInt16(this.minorVersion);
            writer.WriteFixed(this.fontRevision);
            writer.WriteUInt32(this.checkSumAdjustment);
            writer.WriteUInt32(this.magicNumber);
            writer.WriteUInt16(this.flags);
            writer.WriteUInt16(this.unitsPerEm);
            writer.WriteLONGDATETIME(this.created);
            writer.WriteLONGDATETIME(this.modified);
            writer.WriteInt16(this.xMin);
            writer.WriteInt16(this.yMin);
            writer.WriteInt16(this.xMax);
            writer.WriteInt16(this.yMax);
            writer.WriteUInt16(this.macStyle);
            writer.WriteUInt16(this.lowestRecPPEM);
            writer.WriteInt16(this.fontDirectionHint);
            writer.WriteInt16(this.indexToLocFormat);
            writer.WriteInt16(this.glyphDataFormat);

            checkSum = null;
            return writer.Length;
        }

        /// <summary>
        /// Returns a shallow copy; all fields are value types, so the copy does not share state
        /// with this table.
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
