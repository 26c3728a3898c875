/*
 * Returns per-glyph advance values from a ushort array, and clamps indexes past the end to the
 * last entry.
 */
namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen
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
                // Glyphs beyond the array reuse its last value: with 3 items, index 7 returns
                // items[2]. An empty array or a negative index still throws.
                if (glyphIndex >= items.Length)
                {
                    return this.items[items.Length - 1];
                }
                return this.items[glyphIndex];
            }
        }
    }
}
