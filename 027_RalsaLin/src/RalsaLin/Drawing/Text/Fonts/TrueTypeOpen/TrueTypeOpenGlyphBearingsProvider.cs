/*
 * Returns per-glyph bearing values from a short array, looked up by glyph index.
 */
namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen
{
    internal sealed class TrueTypeOpenGlyphBearingsProvider : IGlyphMetricsProvider
    {
        internal readonly short[] items;

        public TrueTypeOpenGlyphBearingsProvider(short[] items)
        {
            this.items = items;
        }

        public int this[int glyphIndex]
        {
            get
            {
                // There is no clamping here, unlike the advances provider, so an index at or past
                // the array length throws IndexOutOfRangeException.
                return this.items[glyphIndex];
            }
        }
    }
}
