/*
 * Holds per-glyph vertical metrics. Read needs the vhea and maxp tables, listed in Dependencies,
 * to size its arrays. It then reads advance height and top side bearing pairs, followed by bare
 * bearings for the remaining glyphs. Write emits the same layout from the providers' arrays.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen.IO;

namespace RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen.Tables
{
    internal sealed class vmtxTable : TrueTypeOpenFontTable
    {
        internal TrueTypeOpenGlyphAdvancesProvider advanceHeight;
        internal TrueTypeOpenGlyphBearingsProvider topSideBearing;

        internal static TrueTypeOpenFontTable Create() { return new vmtxTable(); }

        public override uint TableTag { get { return 0x766D7478U/*vmtx*/; } }
        protected override bool IsShareable { get { return true; } }
        public override IEnumerable<uint> Dependencies
        {
            get
            {
                // Both tables must be loaded before Read runs, because Read fetches them through
                // Font.GetTable.
                yield return 0x76686561U/*vhea*/;
                yield return 0x6D617870U/*maxp*/;
            }
        }

        internal override void Read(TrueTypeOpenReader reader, uint length)
        {
            ushort numOfLongVerMetrics = Font.GetTable<vheaTable>(KnownTableTag.vhea).numOfLongVerMetrics;
            ushort numGlyphs = Font.GetTable<maxpTable>(KnownTableTag.maxp).numGlyphs;
            var advanceHeights = new ushort[numOfLongVerMetrics];
            // The bearing array covers every glyph. For example, numOfLongVerMetrics = 3 and
            // numGlyphs = 5 give three pairs followed by two bare bearings. If numGlyphs is
            // smaller, the bearing array still matches the pair count.
            var topSideBearings = new short[Math.Max(numGlyphs, numOfLongVerMetrics)];
            for (int i = 0; i < advanceHeights.Length; i++)
            {
                advanceHeights[i] = reader.ReadUInt16();
                topSideBearings[i] = reader.ReadInt16();
            }
            for (int i = advanceHeights.Length; i < topSideBearings.Length; i++) topSideBearings[i] = reader.ReadInt16();
            advanceHeight = new TrueTypeOpenGlyphAdvancesProvider(advanceHeights);
            topSideBearing = new TrueTypeOpenGlyphBearingsProvider(topSideBearings);
        }

        internal override uint Write(TrueTypeOpenWriter writer, out uint? checkSum)
        {
            ushort[] advanceHeights = advanceHeight.items;
            short[] topSideBearings = topSideBearing.items;
            // Four bytes per pair plus two per remaining bearing; for the 3-and-5 case that is 3 *
            // 4 + 2 * 2 = 16 bytes.
            writer.Length = (uint)(advanceHeights.Length * 4 + (topSideBearings.Length - advanceHeights.Length) * 2);
            for (int i = 0; i < advanceHeights.Length; i++)
            {
                writer.WriteUInt16(advanceHeights[i]);
                writer.WriteInt16(topSideBearings[i]);
            }
            for (int i = advanceHeights.Length; i < topSideBearings.Length; i++) writer.WriteInt16(topSideBearings[i]);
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
