// Used by Typeface and the document's FontSettings.
using System;
using System.Collections.Generic;

namespace RalsaLin.Drawing.Text.Common
{
    /// <summary>
    /// The font families every typeface shares, and the typefaces of the system's fonts or of the
    /// fonts at a location.
    /// </summary>
    internal static class Fonts
    {
        private static FontFamily defaultFallbackFontFamily;

        /// <summary>
        /// The family that serves the characters a typeface's own family lacks.
        /// </summary>
        public static FontFamily DefaultFallbackFontFamily
            => defaultFallbackFontFamily ??= FontFamily.FromCanonical(CanonicalFonts.DefaultFallbackFontFamily);

        /// <summary>The typefaces of the fonts installed on the system.</summary>
        public static ICollection<Typeface> SystemTypefaces
            => GetTypefaces(CanonicalFonts.GetFontFamilies(null, null, true, CreateFontFamily));

        /// <summary>The typefaces of the fonts at the location (a folder or a font file).</summary>
        public static ICollection<Typeface> GetTypefaces(Uri baseUri)
            => GetTypefaces(CanonicalFonts.GetFontFamilies(baseUri, null, false, CreateFontFamily));

        private static FontFamily CreateFontFamily(FontFamilyIdentifier id, CanonicalFontFamily canonical) => new FontFamily(id, canonical);

        private static ICollection<Typeface> GetTypefaces(FontFamily[] fontFamilies)
        {
            var typefaces = new List<Typeface>();
            foreach (FontFamily fontFamily in fontFamilies)
                typefaces.AddRange(fontFamily.GetTypefaces());
            return typefaces;
        }
    }
}
