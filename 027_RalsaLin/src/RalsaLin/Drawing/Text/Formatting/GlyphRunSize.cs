/*
 * Immutable pair of how many characters a glyph run covers and how many glyphs it produces.
 */
namespace RalsaLin.Drawing.Text.Formatting {
    internal readonly struct GlyphRunSize {
        public int CharCount { get; }
        public int GlyphCount { get; }

        internal GlyphRunSize(int charCount, int glyphCount) {
            this.CharCount = charCount;
            this.GlyphCount = glyphCount;
        }

        /// <summary>
        /// For example, 3 characters forming 2 glyphs print as "(3,2)".
        /// </summary>
        public override string ToString() => "(" + CharCount.ToString() + "," + GlyphCount.ToString() + ")";
    }
}
