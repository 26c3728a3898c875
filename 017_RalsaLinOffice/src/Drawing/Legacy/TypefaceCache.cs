/*
 * Resolves typefaces keyed by font name and style and memoizes them. It caches the font family per
 * name and the final result per key. TryGetOrAdd first tries the family resolved against the base
 * URI, then the same name without a base URI, and last an optional font-file selector callback.
 * Failures are cached as null, so later calls for that key return false without retrying. Each
 * found typeface is wrapped by the font-file creator (CommonFontFile unless one is passed), and
 * the selector may replace that file.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Office.Drawing.Text;
using RalsaLin.Office.Drawing.Text.Common;

namespace RalsaLin.Office.Drawing.Legacy
{
    internal sealed class TypefaceCache
    {
        private readonly Uri baseUri;
        private readonly Func<string, bool, bool, int, IFontFile, IFontFile> fontFileSelector;
        /// <summary>
        /// Case-insensitive by name, matching TypefaceKey equality. It holds only families that
        /// produced an accepted typeface.
        /// </summary>
        private readonly IDictionary<string, FontFamily> fontFamilies = new Dictionary<string, FontFamily>(StringComparer.OrdinalIgnoreCase);
        /// <summary>
        /// Values may be null: a key that could not be resolved is stored with null, so it is not
        /// retried.
        /// </summary>
        private readonly IDictionary<TypefaceKey, CachedTypeface> typefaces = new Dictionary<TypefaceKey, CachedTypeface>();
        private readonly Func<Typeface, GlyphTypeface, IFontFile> fontFileCreator = (Typeface t, GlyphTypeface gt) => new CommonFontFile(t, gt);

        public FontFallbackResolver FallbackResolver { get; private set; }

        public TypefaceCache(
            Uri baseUri,
            Func<string, IEnumerable<string>> alternativeFontNames = null,
            Func<Typeface, GlyphTypeface, IFontFile> fontFileCreator = null,
            Func<string, bool, bool, int, IFontFile, IFontFile> fontFileSelector = null)
        {
            this.baseUri = baseUri;
            this.FallbackResolver = new FontFallbackResolver(this, alternativeFontNames);
            // A null argument keeps the field initializer's CommonFontFile creator.
            this.fontFileCreator = fontFileCreator ?? this.fontFileCreator;
            this.fontFileSelector = fontFileSelector;
        }

        /// <summary>
        /// The character reaches only the selector callback. Because the result is cached per key,
        /// the character of the first request for a key decides the selector's answer for every
        /// later character.
        /// </summary>
        public bool TryGetOrAdd(TypefaceKey key, int character, out CachedTypeface cachedTypeface)
        {
            if (!this.typefaces.TryGetValue(key, out cachedTypeface))
            {
                bool existsFontFamily = this.fontFamilies.TryGetValue(key.FontName, out var fontFamily);

                if (!existsFontFamily)
                {
                    fontFamily = key.CreateFontFamily(this.baseUri);
                }

                // With a base URI, a family that canonicalizes to the null family is skipped;
                // without a base URI, the family is always tried.
                if (
                    (this.baseUri is null ||
                     fontFamily.GetCanonical() != CanonicalFonts.NullFontFamily) &&
                    this.TryGetAndAdd(key, character, fontFamily, existsFontFamily, out cachedTypeface))
                {
                    return true;
                }

                if (this.baseUri != null)
                {
                    // Retries the same name as an installed family. Passing false lets that family
                    // be recorded if the name is not cached yet.
                    if (this.TryGetAndAdd(key, character, key.CreateFontFamily(null), false, out cachedTypeface))
                    {
                        return true;
                    }
                }

                // The selector's result, possibly null, is stored, so the next call for this key
                // returns at once.
                this.TryGetFontFileSelectorFallbackFont(key, character, out cachedTypeface);
                this.typefaces.Add(key, cachedTypeface);
                return cachedTypeface != null;
            }

            return cachedTypeface != null;
        }

        /// <summary>
        /// Asks the selector with no candidate file and leaves the cache unchanged.
        /// </summary>
        public bool TryGetFontFileSelectorFallbackFont(TypefaceKey key, int character, out CachedTypeface cachedTypeface)
        {
            if (this.fontFileSelector != null)
            {
                var fontFile = this.fontFileSelector(key.FontName, key.IsItalic, key.IsBold, character, null);
                if (fontFile != null)
                {
                    cachedTypeface = new CachedTypeface(fontFile);
                    return true;
                }
            }

            cachedTypeface = null;
            return false;
        }

        private bool TryGetAndAdd(TypefaceKey key, int character, FontFamily fontFamily, bool containsFontFamily, out CachedTypeface cachedTypeface)
        {
            var typeface = key.CreateTypeface(fontFamily);
            if (typeface.TryGetGlyphTypeface(out var glyphTypeface))
            {
                // Rejects a face whose requested bold or italic would only be simulated, unless it
                // is a symbol font, so the caller moves on to the next candidate.
                if (key.IsBold && typeface.IsBoldSimulated && !glyphTypeface.Symbol ||
                    key.IsItalic && typeface.IsObliqueSimulated && !glyphTypeface.Symbol)
                {
                    cachedTypeface = null;
                    return false;
                }

                // Records the family only when it was created fresh and no earlier path has stored
                // one for this name.
                if (!containsFontFamily && !this.fontFamilies.ContainsKey(key.FontName))
                {
                    this.fontFamilies.Add(key.FontName, fontFamily);
                }

                var fontFile = this.fontFileCreator(typeface, glyphTypeface);
                if (this.fontFileSelector != null)
                {
                    fontFile = this.fontFileSelector(key.FontName, key.IsItalic, key.IsBold, character, fontFile);
                }

                // TryGetOrAdd calls this only after missing the key and returns on success, so
                // this Add cannot meet an existing entry from that path.
                this.typefaces.Add(key, cachedTypeface = new CachedTypeface(fontFile));
                return true;
            }

            cachedTypeface = null;
            return false;
        }
    }
}
