// Used by CanonicalFonts.
namespace RalsaLin.Drawing.Text
{
    /// <summary>
    /// The formats of glyph fonts as CanonicalFonts tells them apart.
    /// </summary>
    internal static class GlyphFontFormat
    {
        /// <summary>A file whose format no reader recognised.</summary>
        public const FontFormat Unrecognized = FontFormat.Unknown;
    }
}
