/*
 * Holds the vertical header table. Read takes the version and the vertical metrics, skips four
 * reserved int16 fields, and ends with metricDataFormat and numOfLongVerMetrics. vmtxTable reads
 * numOfLongVerMetrics to size its arrays. Write emits a fixed 36-byte record in the same order,
 * and subsetting keeps all values as they are.
 */
using System.Collections.Generic;
using RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen.IO;

namespace RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen.Tables
{
    internal sealed class vheaTable : TrueTypeOpenFontTable
    {
        int version;
        short vertTypoAscender;
        short vertTypoDescender;
        short vertTypoLineGap;
        short advanceHeightMax;
        short minTopSideBearing;
        short minBottomSideBearing;
        short yMaxExtent;
        short caretSlopeRise;
        short caretSlopeRun;
        short caretOffset;
        short metricDataFormat;
        internal ushort numOfLongVerMetrics;

        internal static TrueTypeOpenFontTable Create() { return new vheaTable(); }

        public override uint TableTag { get { return 0x76686561U/*vhea*/; } }
        protected override bool IsShareable { get { return true; } }

        internal override void Read(TrueTypeOpenReader reader, uint length)
        {
            version = reader.ReadFixed();
            vertTypoAscender = reader.ReadInt16();
            vertTypoDescender = reader.ReadInt16();
            vertTypoLineGap = reader.ReadInt16();
            advanceHeightMax = reader.ReadInt16();
            minTopSideBearing = reader.ReadInt16();
            minBottomSideBearing = reader.ReadInt16();
            yMaxExtent = reader.ReadInt16();
            caretSlopeRise = reader.ReadInt16();
            caretSlopeRun = reader.ReadInt16();
            caretOffset = reader.ReadInt16();
            // The four reserved fields are read only to advance the reader; Write always emits
            // zeros in their place.
            reader.ReadInt16();
            reader.ReadInt16();
            reader.ReadInt16();
            reader.ReadInt16();
            metricDataFormat = reader.ReadInt16();
            numOfLongVerMetrics = reader.ReadUInt16();
            // A version read as 0x00010001 is stored as 0x00011000, so Write emits the latter; any
            // other version passes through unchanged.
            if (version == 0x00010001) version = 0x00011000 /* v1.1 */;
        }

        internal override uint Write(TrueTypeOpenWriter writer, out uint? checkSum)
        {
            // version(4) vert(2) vd(2) vlg(2) ahm(2) tsb(2) bsb(2) ylem(2) 
            // csr(2) csr(2) offset(2) res(2) res(2) res(2) res(2) metDataF(2) longMetricCount(2) 
            writer.Length = 36U;
            // 36 bytes is the 4-byte Fixed version plus sixteen 2-byte fields, matching exactly
            // what Read consumed.
            writer.WriteFixed(version);
            writer.WriteInt16(vertTypoAscender);
            writer.WriteInt16(vertTypoDescender);
            writer.WriteInt16(vertTypoLineGap);
            writer.WriteInt16(advanceHeightMax);
            writer.WriteInt16(minTopSideBearing);
            writer.WriteInt16(minBottomSideBearing);
            writer.WriteInt16(yMaxExtent);
            writer.WriteInt16(caretSlopeRise);
            writer.WriteInt16(caretSlopeRun);
            writer.WriteInt16(caretOffset);
            writer.WriteInt16(0);
            writer.WriteInt16(0);
            writer.WriteInt16(0);
            writer.WriteInt16(0);
            writer.WriteInt16(metricDataFormat);
            writer.WriteUInt16(numOfLongVerMetrics);
            checkSum = null;
            return writer.Length;
        }

        internal override TrueTypeOpenFontTable CreateSubset(ICollection<ushort> glyphs)
        {
            // The clone keeps numOfLongVerMetrics unchanged, so a subset vmtx is still sized from
            // the original count.
            return MemberwiseClone();
        }

        internal override void Subset(TrueTypeOpenFontTable table, ICollection<ushort> glyphs) { }
    }
}
