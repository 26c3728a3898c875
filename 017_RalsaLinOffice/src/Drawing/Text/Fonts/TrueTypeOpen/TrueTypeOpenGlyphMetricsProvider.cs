/*
 * Wraps two arrays of per-glyph values, one unsigned and one signed, behind the same glyph-index
 * indexer. Only the unsigned one accepts indexes past its end.
 */
namespace RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen
{
    internal sealed class TrueTypeOpenGlyphAdvancesProvider : IGlyphMetricsProvider
    {
        internal readonly ushort[] items;

        public TrueTypeOpenGlyphAdvancesProvider(ushort[] items)
        {
            this.items = items;
        }

        public int this[int glyphIndex]
        {
            get
            {
                // Glyphs beyond the array reuse its last value; for example, with 3 entries, index
                // 7 returns items[2].
                if (glyphIndex >= this.items.Length)
                {
                    return this.items[this.items.Length - 1];
                }

                return this.items[glyphIndex];
            }
        }
    }

    internal sealed class TrueTypeOpenGlyphBearingsProvider : IGlyphMetricsProvider
    {
        internal readonly short[] items;

        public TrueTypeOpenGlyphBearingsProvider(short[] items)
        {
            this.items = items;
        }

        /// <summary>
        /// There is no clamping here, so an index outside the array throws
        /// IndexOutOfRangeException.
        /// </summary>
        public int this[int glyphIndex] => this.items[glyphIndex];
    }
}
