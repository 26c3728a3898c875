/*
 * Resolves a TypefaceKey plus a code point to a CachedTypeface and memoizes the outcome per key,
 * storing failures as null. Font families are kept by name, ignoring case, and reused by later
 * keys with the same name. A lookup first tries the family built from the key against baseUri,
 * then the same family built without baseUri, then the font file selector alone. The optional
 * selector can also replace or reject each font file the creator makes, and FallbackResolver is
 * built with a reference back to this cache.
 */
using System;
using System.Collections.Generic;

namespace RalsaLin.Drawing.Legacy
{
    internal sealed class TypefaceCache
    {
        private readonly Uri? baseUri;
        private readonly Func<string, bool, bool, int, IFontFile?, IFontFile?>? fontFileSelector;

        public FontFallbackResolver FallbackResolver { get; private set; }

        private readonly IDictionary<string, Text.Common.FontFamily> fontFamilies
            = new Dictionary<string, Text.Common.FontFamily>(StringComparer.OrdinalIgnoreCase);
        private readonly IDictionary<TypefaceKey, CachedTypeface?> typefaces
            = new Dictionary<TypefaceKey, CachedTypeface?>();
        private readonly Func<Text.Common.Typeface, Text.Common.GlyphTypeface, IFontFile> fontFileCreator;

        public TypefaceCache(Uri? baseUri, Func<string, IEnumerable<string>>? alternativeFontNames = null, Func<Text.Common.Typeface, Text.Common.GlyphTypeface, IFontFile>? fontFileCreator = null, Func<string, bool, bool, int, IFontFile?, IFontFile?>? fontFileSelector = null)
        {
            this.baseUri = baseUri;
            FallbackResolver = new FontFallbackResolver(this, alternativeFontNames);
            // The default creator wraps the typeface and glyph typeface in a CommonFontFile.
            this.fontFileCreator = fontFileCreator ?? ((Text.Common.Typeface t, Text.Common.GlyphTypeface gt) => new CommonFontFile(t, gt));
            this.fontFileSelector = fontFileSelector;
        }

        /// <summary>
        /// The code point matters only on the first call for a key. Later calls return the cached
        /// result, or false if null was cached, without searching again.
        /// </summary>
        public bool TryGetOrAdd(TypefaceKey key, int character, out CachedTypeface? cachedTypeface)
        {
            if (!typefaces.TryGetValue(key, out cachedTypeface))
            {
                var containsFontFamily = fontFamilies.TryGetValue(key.FontName, out var fontFamily);
                if (!containsFontFamily)
                    fontFamily = key.CreateFontFamily(baseUri);

                // With a baseUri, a family whose canonical form is NullFontFamily skips the first
                // attempt. The second attempt builds the family without baseUri and passes false,
                // because this new family is not the cached one. Without a baseUri, only the first
                // attempt runs.
                if ((baseUri == null || !ReferenceEquals(FontFamilyExtensions.GetCanonical(fontFamily), Text.CanonicalFonts.NullFontFamily)) && TryGetAndAdd(key, character, fontFamily, containsFontFamily, out cachedTypeface) ||
                    baseUri != null && TryGetAndAdd(key, character, key.CreateFontFamily(null), false, out cachedTypeface))
                    return true;

                // The return value is not needed: on failure cachedTypeface is null, which is
                // cached and reported as false.
                TryGetFontFileSelectorFallbackFont(key, character, out cachedTypeface);
                typefaces.Add(key, cachedTypeface);
                return cachedTypeface != null;
            }

            return cachedTypeface != null;
        }

        /// <summary>
        /// Asks the selector alone, passing null as the current font file, so the selector must
        /// supply a file itself. Nothing is cached here.
        /// </summary>
        public bool TryGetFontFileSelectorFallbackFont(TypefaceKey key, int character, out CachedTypeface? cachedTypeface)
        {
            if (fontFileSelector != null)
            {
                var fontFile = fontFileSelector(key.FontName, key.IsItalic, key.IsBold, character, null);
                if (fontFile != null)
                {
                    cachedTypeface = new CachedTypeface(fontFile);
                    return true;
                }
            }

            cachedTypeface = null;
            return false;
        }

        /// <summary>
        /// Builds the typeface and requires a glyph typeface. The typeface is rejected when the
        /// requested bold or italic would only be simulated, unless the glyph typeface is a symbol
        /// font. The key is cached only once the creator and selector yield a font file.
        /// </summary>
        private bool TryGetAndAdd(TypefaceKey key, int character, Text.Common.FontFamily fontFamily, bool containsFontFamily, out CachedTypeface? cachedTypeface)
        {
            var typeface = key.CreateTypeface(fontFamily);
            if (typeface.TryGetGlyphTypeface(out var glyphTypeface))
            {
                if (key.IsBold && typeface.IsBoldSimulated && !glyphTypeface.Symbol ||
                    key.IsItalic && typeface.IsObliqueSimulated && !glyphTypeface.Symbol)
                {
                    cachedTypeface = null;
                    return false;
                }

                // The ContainsKey check matters on the second attempt. The first attempt may
                // already have stored a family under this name before the selector rejected its
                // file, and Add would throw on the duplicate.
                if (!containsFontFamily && !fontFamilies.ContainsKey(key.FontName))
                    fontFamilies.Add(key.FontName, fontFamily);

                var fontFile = fontFileCreator(typeface, glyphTypeface);
                // The selector may replace the created font file; a null result rejects this source.
                if (fontFileSelector != null)
                    fontFile = fontFileSelector(key.FontName, key.IsItalic, key.IsBold, character, fontFile);

                if (fontFile == null)
                {
                    cachedTypeface = null;
                    return false;
                }

                typefaces.Add(key, cachedTypeface = new CachedTypeface(fontFile));
                return true;
            }
            else
            {
                cachedTypeface = null;
                return false;
            }
        }
    }
}
