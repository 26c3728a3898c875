/*
 * Holds the post table. Read keeps the 32-byte fixed header as fields. For versions 2.0, 2.5 and
 * 4.0 it also keeps the rest of the table as a file-backed range starting after that header. Write
 * emits the header and then copies the kept range, so the returned length covers both. Subsetting
 * leaves the table unchanged.
 */
using System.Collections.Generic;
using RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen.IO;

namespace RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen.Tables
{
    internal sealed class postTable : TrueTypeOpenFontTable
    {
        int version;
        internal int italicAngle;
        internal short underlinePosition;
        internal short underlineThickness;
        internal uint isFixedPitch;
        uint minMemType42;
        uint maxMemType42;
        uint minMemType1;
        uint maxMemType1;
        /// <summary>
        /// Stays null for any version other than the three listed in Read; such tables are written
        /// as the header alone.
        /// </summary>
        TrueTypeOpenFontFileTableData data;

        internal static TrueTypeOpenFontTable Create() { return new postTable(); }

        public override uint TableTag { get { return 0x706F7374U/*post*/; } }
        protected override bool IsShareable { get { return true; } }

        internal override void Read(TrueTypeOpenReader reader, uint length)
        {
            version = reader.ReadFixed();
            italicAngle = reader.ReadFixed();
            underlinePosition = reader.ReadFWORD();
            underlineThickness = reader.ReadFWORD();
            isFixedPitch = reader.ReadUInt32();
            minMemType42 = reader.ReadUInt32();
            maxMemType42 = reader.ReadUInt32();
            minMemType1 = reader.ReadUInt32();
            maxMemType1 = reader.ReadUInt32();
            switch (version)
            {
                case 0x00020000:
                case 0x00025000/*2.5*/:
                case 0x00040000:
                    // these versions carry further data after the header
                    data = new TrueTypeOpenFontFileTableData(Font.File, TableTag, reader.Offset);
                    break;
            }
        }

        internal override uint Write(TrueTypeOpenWriter writer, out uint? checkSum)
        {
            // The 32 bytes are two Fixed values (8), two FWORDs (4) and five uint32 fields (20).
            // data.Write then adds its own length to writer.Length, and the checksum it reports is
            // discarded.
            writer.Length = 32U;
            writer.WriteFixed(version);
            writer.WriteFixed(italicAngle);
            writer.WriteFWORD(underlinePosition);
            writer.WriteFWORD(underlineThickness);
            writer.WriteUInt32(isFixedPitch);
            writer.WriteUInt32(minMemType42);
            writer.WriteUInt32(maxMemType42);
            writer.WriteUInt32(minMemType1);
            writer.WriteUInt32(maxMemType1);
            if (data != null)
            {
                uint? x;
                data.Write(writer, out x);
            }
            checkSum = null;
            return writer.Length;
        }

        internal override TrueTypeOpenFontTable CreateSubset(ICollection<ushort> glyphs)
        {
            return MemberwiseClone();
        }

        internal override void Subset(TrueTypeOpenFontTable table, ICollection<ushort> glyphs) { }
    }
}
