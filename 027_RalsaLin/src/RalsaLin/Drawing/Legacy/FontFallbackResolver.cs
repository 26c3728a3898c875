/*
 * Splits text into runs and picks, for a run or a single character, a typeface key whose cached
 * typeface holds the needed glyph. Lookups go through the shared TypefaceCache. Candidate fallback
 * names come first from the injected alternative-name delegate and then from
 * FontFamilyMapCollection for the code point. ResolveFont answers for one test character and, as a
 * last resort, asks the cache for a FontFileSelector fallback. ResolveTextFonts lazily yields
 * substring and key pairs and keeps the last used typeface in a field, so that state carries over
 * from one call or enumeration to the next.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using RalsaLin.Drawing.Text.Common;

namespace RalsaLin.Drawing.Legacy
{
    internal sealed class FontFallbackResolver
    {
        readonly TypefaceCache typefaceCache;
        readonly Func<string, IEnumerable<string>> alternativeFontNames;

        /// <summary>
        /// Typeface of the run being built by ResolveTextFonts. It is set only while still null and
        /// is then replaced as runs switch, so it survives between calls and is never reset.
        /// </summary>
        KeyValuePair<TypefaceKey, CachedTypeface>? currentTypeface;

        public FontFallbackResolver(
            TypefaceCache typefaceCache,
            Func<string, IEnumerable<string>> alternativeFontNames)
        {
            this.typefaceCache = typefaceCache;
            this.alternativeFontNames = alternativeFontNames;
        }

        public TypefaceKey ResolveFont(string fontName, bool italic, bool bold, int testChar)
        {
            return ResolveFont(TypefaceKey.Create(fontName, italic, bold), testChar);
        }

        TypefaceKey ResolveFont(TypefaceKey key, int testChar)
        {
            if (typefaceCache.TryGetOrAdd(key, testChar, out CachedTypeface typeface)
                && typeface.ContainsGlyph(testChar))
            {
                return key;
            }

            // Second stage tries the fallback names with the requested style, then, because
            // fallbackWithoutStyles is true, the same names with bold and italic dropped.
            if (TryGetOrAddFallbackFont(key, testChar, true, out var fallbackTypeface))
            {
                return fallbackTypeface.Key;
            }

            // 見つからなくても、FontFileSelector で登録された代替フォント情報で解決できないかを確認する
            if (typefaceCache.TryGetFontFileSelectorFallbackFont(key, testChar, out typeface)
                && typeface.fontFile?.GlyphTypeface is { } gt)
            {
                // Rebuilds a key from the glyph typeface itself: the first Win32 family name,
                // italic for any non-Normal style, and bold only for a weight heavier than Normal.
                return TypefaceKey.Create(
                    gt.Win32FamilyNames.First().Value,
                    gt.Style != FontStyles.Normal,
                    gt.Weight > FontWeights.Normal);
            }

            // Nothing has the glyph, so the caller gets its own key back unchanged.
            return key;
        }

        bool TryGetOrAddFallbackFont(
            TypefaceKey key,
            int testChar,
            bool fallbackWithoutStyles,
            out KeyValuePair<TypefaceKey, CachedTypeface> fallbackTypeface)
        {
            TypefaceKey typefaceKey;
            CachedTypeface typeface;

            foreach (var name in FindFallbackFontNames(key.FontName, testChar))
            {
                typefaceKey = TypefaceKey.Create(name, key.IsItalic, key.IsBold);
                if (typefaceCache.TryGetOrAdd(typefaceKey, testChar, out typeface)
                    && typeface.ContainsGlyph(testChar))
                {
                    fallbackTypeface =
                        new KeyValuePair<TypefaceKey, CachedTypeface>(typefaceKey, typeface);
                    return true;
                }
            }

            // Retries only for styled keys, since a plain key would repeat the first pass.
            // FindFallbackFontNames is enumerated again here, so the delegate is called a second
            // time.
            if (fallbackWithoutStyles && (key.IsBold || key.IsItalic))
            {
                foreach (var name in FindFallbackFontNames(key.FontName, testChar))
                {
                    typefaceKey = TypefaceKey.Create(name, false, false);
                    if (typefaceCache.TryGetOrAdd(typefaceKey, testChar, out typeface)
                        && typeface.ContainsGlyph(testChar))
                    {
                        fallbackTypeface =
                            new KeyValuePair<TypefaceKey, CachedTypeface>(typefaceKey, typeface);
                        return true;
                    }
                }
            }

            // On failure the out value carries the original key and a default typeface; neither
            // caller in this class reads it then.
            fallbackTypeface = new KeyValuePair<TypefaceKey, CachedTypeface>(key, default);
            return false;
        }

        /// <summary>
        /// Lazy sequence. It yields delegate-supplied alternatives first, skipping null or empty
        /// entries and skipping that step entirely when the name, the delegate or its result is
        /// null. The code-point-based names follow. Duplicates are not removed, so a name may be
        /// tried twice.
        /// </summary>
        IEnumerable<string> FindFallbackFontNames(string fontName, int testChar)
        {
            if (fontName is not null && alternativeFontNames is not null)
            {
                var alternativeFonts = alternativeFontNames(fontName);
                if (alternativeFonts is not null)
                {
                    foreach (var font in alternativeFonts)
                    {
                        if (string.IsNullOrEmpty(font))
                        {
                            continue;
                        }

                        yield return font;
                    }
                }
            }

            foreach (var font in FontFamilyMapCollection.FindFallbackFontNames(testChar))
            {
                yield return font;
            }
        }

        public TypefaceKey ResolveFont(string fontName, bool italic, bool bold)
        {
            // 0x20 is the space character, used as the test character when no specific character
            // matters.
            return ResolveFont(fontName, italic, bold, 0x20);
        }

        public IEnumerable<KeyValuePair<string, TypefaceKey>> ResolveTextFonts(
            string text,
            string initialFontName,
            bool italic,
            bool bold)
        {
            var currentKey = TypefaceKey.Create(initialFontName, italic, bold);
            // Loads the initial typeface with -1 as the test character. The return value is
            // ignored, and the local typeface may be null, which the first branch checks.
            typefaceCache.TryGetOrAdd(currentKey, -1, out var currentTypeface);
            this.currentTypeface ??=
                new KeyValuePair<TypefaceKey, CachedTypeface>(currentKey, currentTypeface);
            // substringIndex and substringLength describe the pending run in UTF-16 units, while
            // index walks the text one code point at a time.
            var substringIndex = 0;
            var substringLength = 0;
            var index = 0;
            var charUnits = 1;
            KeyValuePair<TypefaceKey, CachedTypeface> fallback;
            // Example: the initial font covers 'a' and 'b' but not 'あ'. For "aあb", the fallback
            // switch yields ("a", initial key). 'b' returns the run to the initial font and yields
            // ("あ", fallback key). After the loop ("b", initial key) is yielded.
            while (index < text.Length)
            {
                // Reads a surrogate pair as one code point, and charUnits becomes 2, so
                // supplementary characters are never split across runs.
                var codePoint = char.ConvertToUtf32(text, index);
                charUnits = codePoint <= 0xFFFF ? 1 : 2;

                // Soft hyphen and non-breaking hyphen are tested as the ASCII hyphen only for
                // glyph lookup. The yielded substring keeps the original character.
                if (codePoint == 0xad || codePoint == 0x2011)
                {
                    // SHY|ShyHyphen -> MinusAsciiHyphen
                    codePoint = 0x2D;
                }

                // substring対象文字を含むフォントで描画するために、
                // まずcachedTypefaceでContainsGlyphのチェック
                if (currentTypeface is not null && currentTypeface.ContainsGlyph(codePoint))
                {
                    if (ReferenceEquals(this.currentTypeface.Value.Value, currentTypeface))
                    {
                        substringLength += charUnits;
                    }
                    else
                    {
                        // Closes the pending run under the previous typeface's key before
                        // switching back to the initial font. An empty run, as on the first
                        // character of a call, yields nothing.
                        if (this.currentTypeface.Value.Value is not null && substringLength > 0)
                        {
                            yield return new KeyValuePair<string, TypefaceKey>(
                                text.Substring(substringIndex, substringLength),
                                this.currentTypeface.Value.Key);
                        }

                        substringIndex += substringLength;
                        substringLength = charUnits;
                        this.currentTypeface = new KeyValuePair<TypefaceKey, CachedTypeface>(
                            currentKey, currentTypeface);
                    }
                }
                // このチェックは冗長ではない
                // なぜならTryGetOrAddFallbackFontがfalseでも、
                // このcachedTypefaceにある可能性があるため
                else if (!ReferenceEquals(this.currentTypeface.Value.Value, currentTypeface)
                    && this.currentTypeface.Value.Value is not null
                    && this.currentTypeface.Value.Value.IsItalicBold(italic, bold)
                    && this.currentTypeface.Value.Value.ContainsGlyph(codePoint))
                {
                    substringLength += charUnits;
                }
                else if (TryGetOrAddFallbackFont(currentKey, codePoint, false, out fallback))
                {
                    if (this.currentTypeface.Value.Value is not null && substringLength > 0)
                    {
                        yield return new KeyValuePair<string, TypefaceKey>(
                            text.Substring(substringIndex, substringLength),
                            this.currentTypeface.Value.Key);
                    }

                    substringIndex += substringLength;
                    substringLength = charUnits;
                    this.currentTypeface = fallback;
                }
                else
                {
                    // No font has the glyph, so the character stays in the current run and is
                    // drawn with that typeface.
                    substringLength += charUnits;
                }

                index += charUnits;
            }

            // Flushes the last run, which the loop itself never yields.
            if (this.currentTypeface.Value.Value is not null && substringLength > 0)
            {
                yield return new KeyValuePair<string, TypefaceKey>(
                    text.Substring(substringIndex, substringLength),
                    this.currentTypeface.Value.Key);
            }
        }
    }
}
