/*
 * Holds per-glyph horizontal advances and left side bearings. Read needs hhea and maxp loaded
 * first: hhea's numberOfHMetrics gives the number of advance and bearing pairs, and maxp's glyph
 * count gives the total number of bearings. Glyphs past the last pair store only a bearing. Write
 * emits the same layout from the two providers' arrays, and CreateSubset(int) truncates both
 * arrays for a smaller glyph count.
 */
namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.Tables
{
    using System;
    using System.Collections.Generic;

    using TrueTypeOpen.IO;

    internal sealed class hmtxTable : TrueTypeOpenFontTable
    {
        #region Fields

        internal TrueTypeOpenGlyphAdvancesProvider hMetrics;

        internal TrueTypeOpenGlyphBearingsProvider leftSideBearings;

        #endregion

        internal static TrueTypeOpenFontTable Create()
        {
            return new hmtxTable();
        }

        public override uint TableTag
        {
            get { return (uint)KnownTableTag.hmtx; }
        }

        protected override bool IsShareable
        {
            get { return true; }
        }

        public override IEnumerable<uint> Dependencies
        {
            get
            {
                yield return (uint)KnownTableTag.hhea;
                yield return (uint)KnownTableTag.maxp;
            }
        }

        internal override void Read(TrueTypeOpenReader reader, uint length)
        {
            var hMetrics = new ushort[this.Font.GetTable<hheaTable>(KnownTableTag.hhea).numberOfHMetrics];
            // Sized to at least the pair count, so the pair loop cannot overrun when maxp reports
            // fewer glyphs.
            var leftSideBearings = new short[Math.Max(this.Font.GetTable<maxpTable>(KnownTableTag.maxp).numGlyphs, hMetrics.Length)];
            for (var i = 0; i < hMetrics.Length; i++)
            {
                hMetrics[i] = reader.ReadUInt16();
                leftSideBearings[i] = reader.ReadInt16();
            }
            var n = leftSideBearings.Length;
            // Counts the bearings that fit in the rest of the table, measured from the reader's
            // table-relative offset.
            var n2 = (int)(length - reader.Offset) / 2;
            // Clamps reading to the end of the table, and unread bearings stay 0. Example: with
            // 100 glyphs, 40 pairs and length 200, the offset after the pairs is 160, so n2 = 20.
            // Bearings 40 to 59 are then read and 60 to 99 stay 0.
            if (n2 < n - hMetrics.Length)
            {
                n = hMetrics.Length + n2;
            }

            for (var i = hMetrics.Length; i < n; i++)
            {
                leftSideBearings[i] = reader.ReadInt16();
            }
            this.hMetrics = new TrueTypeOpenGlyphAdvancesProvider(hMetrics);
            this.leftSideBearings = new TrueTypeOpenGlyphBearingsProvider(leftSideBearings);
        }

        internal override uint Write(TrueTypeOpenWriter writer, out uint? checkSum)
        {
            var hMetrics = this.hMetrics.items;
            var leftSideBearings = this.leftSideBearings.items;
            // Length is 4 bytes per pair plus 2 per bearing past the pairs; for example 40 pairs
            // and 100 bearings give 160 + 120 = 280.
            writer.Length = (uint)((hMetrics.Length << 2) + ((leftSideBearings.Length - hMetrics.Length) << 1));
            for (var i = 0; i < hMetrics.Length; i++)
            {
                writer.WriteUInt16(hMetrics[i]);
                writer.WriteInt16(leftSideBearings[i]);
            }

            for (var i = hMetrics.Length; i < leftSideBearings.Length; i++)
            {
                writer.WriteInt16(leftSideBearings[i]);
            }

            checkSum = null;
            return writer.Length;
        }

        /// <summary>
        /// Returns a shallow copy: the providers and their arrays are shared with this table.
        /// </summary>
        internal override TrueTypeOpenFontTable CreateSubset(ICollection<ushort> glyphs)
        {
            return this.MemberwiseClone();
        }

        internal override void Subset(TrueTypeOpenFontTable table, ICollection<ushort> glyphs)
        {
        }

        /// <summary>
        /// Trims each array to numGlyphs when it is longer, and otherwise reuses the existing
        /// provider. Array.Resize makes a new array, so this table's own arrays are left intact.
        /// Example: with 40 advances and 100 bearings, numGlyphs 50 keeps the 40 advances and cuts
        /// the bearings to 50. numGlyphs 30 cuts both arrays to 30, so Write then writes no
        /// trailing bearings.
        /// </summary>
        internal hmtxTable CreateSubset(int numGlyphs)
        {
            var hMetrics = this.hMetrics;
            if (numGlyphs < hMetrics.items.Length)
            {
                var items = hMetrics.items;
                Array.Resize(ref items, numGlyphs);
                hMetrics = new TrueTypeOpenGlyphAdvancesProvider(items);
            }

            var leftSideBearings = this.leftSideBearings;
            if (numGlyphs < leftSideBearings.items.Length)
            {
                var items = leftSideBearings.items;
                Array.Resize(ref items, numGlyphs);
                leftSideBearings = new TrueTypeOpenGlyphBearingsProvider(items);
            }

            return new hmtxTable
            {
                hMetrics = hMetrics,
                leftSideBearings = leftSideBearings
            };
        }
    }
}
