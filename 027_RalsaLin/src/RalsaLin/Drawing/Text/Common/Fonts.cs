// Written from its callers in this library (Typeface); no copy of it stands in the sources.
namespace RalsaLin.Drawing.Text.Common
{
    /// <summary>
    /// The font families every typeface shares.
    /// </summary>
    internal static class Fonts
    {
        private static FontFamily defaultFallbackFontFamily;

        /// <summary>
        /// The family that serves the characters a typeface's own family lacks.
        /// </summary>
        public static FontFamily DefaultFallbackFontFamily
            => defaultFallbackFontFamily ??= FontFamily.FromCanonical(CanonicalFonts.DefaultFallbackFontFamily);
    }
}
