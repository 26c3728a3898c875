/*
 * Chooses, character by character, a typeface that has a glyph for the text. The last typeface
 * chosen is kept in currentTypeface, so each result depends on the calls made before it. When the
 * current typeface lacks a glyph, ResolveFont goes through the fallback names from
 * FontFamilyMapCollection and asks TypefaceCache to load each one. It tries first with the
 * requested italic and bold, then without them. ResolveTextFonts uses this to cut text into runs,
 * each paired with the key that was resolved when the run began.
 */
using System;
using System.Collections.Generic;
using System.Windows.Media;

namespace External.Rendering.Extensions
{
	internal sealed class FontFallbackResolver
	{
		private readonly TypefaceCache typefaceCache;
		private KeyValuePair<TypefaceKey, CachedTypeface>? currentTypeface;

		public FontFallbackResolver(TypefaceCache typefaceCache)
		{
			this.typefaceCache = typefaceCache;
		}

		public TypefaceKey ResolveFont(string fontName, bool italic, bool bold, char testChar)
		{
			return ResolveFont(TypefaceKey.Create(fontName, italic, bold), testChar);
		}

		/// <summary>
		/// If the current typeface already has a glyph for testChar, the passed key comes back
		/// unchanged and currentTypeface stays as it is.
		/// </summary>
		TypefaceKey ResolveFont(TypefaceKey key, char testChar)
		{
			if (currentTypeface == null || currentTypeface.Value.Value.Typeface == null
				|| currentTypeface.Value.Value.Typeface.FontFamily == null
				|| currentTypeface.Value.Value.Typeface.FontFamily.Source == null
				|| !currentTypeface.Value.Value.Typeface.CharacterToGlyphMap.ContainsKey(testChar))
			{
				KeyValuePair<TypefaceKey, CachedTypeface> fallbackTypeface;

				if (!TryGetOrAddFallbackFont(key, testChar, false, out fallbackTypeface) &&
					!TryGetOrAddFallbackFont(key, testChar, true, out fallbackTypeface))
				{
					// When no fallback font matches, the requested key becomes current, holding a
					// default CachedTypeface if loading fails. The caller receives the previously
					// current key, or the requested key if there was none.
					KeyValuePair<TypefaceKey, CachedTypeface>? oldCurrentTypeface = currentTypeface;

					CachedTypeface cachedTypeface;

					typefaceCache.TryGetOrAdd(key, out cachedTypeface);

					currentTypeface = new KeyValuePair<TypefaceKey, CachedTypeface>(key, cachedTypeface);

					return oldCurrentTypeface != null ? oldCurrentTypeface.Value.Key : key;
				}

				currentTypeface = fallbackTypeface;

                return fallbackTypeface.Key;
			}

			return key;
		}

		bool TryGetOrAddFallbackFont(TypefaceKey key, char testChar, bool fallbackWithoutStyles, out KeyValuePair<TypefaceKey, CachedTypeface> fallbackTypeface)
		{
			foreach (string fallbackFontName in FontFamilyMapCollection.FindFallbackFontNames(testChar))
			{
				// With fallbackWithoutStyles set, italic and bold are dropped, so a regular
				// fallback face can still be used when the styled one cannot be loaded.
				TypefaceKey fallbackTypefaceKey = fallbackWithoutStyles ? TypefaceKey.Create(fallbackFontName, false, false) : TypefaceKey.Create(fallbackFontName, key.IsItalic, key.IsBold);

				CachedTypeface cachedTypeface;

				// The first name the cache can load wins, so order in the map file sets the
				// priority of fallback fonts.
				if (typefaceCache.TryGetOrAdd(fallbackTypefaceKey, out cachedTypeface))
				{
					fallbackTypeface = new KeyValuePair<TypefaceKey, CachedTypeface>(fallbackTypefaceKey, cachedTypeface);

					return true;
				}
			}

			fallbackTypeface = default(KeyValuePair<TypefaceKey, CachedTypeface>);

			return false;
		}

		public TypefaceKey ResolveFont(string fontName, bool italic, bool bold)
		{
			TypefaceKey key = TypefaceKey.Create(fontName, italic, bold);

			CachedTypeface cachedTypeface;

			// Only a font that cannot be loaded goes on to glyph-based fallback, with 'X' as the
			// test character.
			return typefaceCache.TryGetOrAdd(key, out cachedTypeface) ? key : ResolveFont(key, 'X');
		}

		public IEnumerable<KeyValuePair<string, TypefaceKey>> ResolveTextFonts(string text, string initialFontName, bool italic, bool bold)
		{
			if (text == null)
			{
				throw new ArgumentNullException("text");
			}

			CachedTypeface cachedTypeface;
			TypefaceKey key;
			int n = 0;

			// Without a usable initial font, the first run is emitted under a key with a null name
			// and no typeface, which counts as lacking every glyph.
			if (initialFontName == null || !TypefaceKey.Create(initialFontName, italic, bold).IsItalic && italic)
			{
				key = new TypefaceKey(null, TypefaceStyle.Regular);

				cachedTypeface = default(CachedTypeface);
			}
			else
			{
				key = ResolveFont(initialFontName, italic, bold, n < text.Length ? text[n] : 'X');

				cachedTypeface = currentTypeface.Value.Value;
			}

			// Each run grows while the next character's glyph presence matches the first
			// character's. Example: with a typeface lacking '€', "ab€" yields "ab" under the
			// current key; the key is then resolved again for '€' before the next run. Runs of
			// characters that have no glyph are still yielded, under the key in force.
			for (int m = 0; m < text.Length; )
			{
				char c = text[m];

				bool foundTypeface = cachedTypeface.Typeface != null && cachedTypeface.Typeface.CharacterToGlyphMap.ContainsKey(c);

				while (text.Length > m + 1)
				{
					char nextChar = text[m + 1];

					bool nextCharInTypeface = cachedTypeface.Typeface != null && cachedTypeface.Typeface.CharacterToGlyphMap.ContainsKey(nextChar);

					if (foundTypeface != nextCharInTypeface)
					{
						break;
					}
					else
					{
						c = nextChar;

						m++;
					}
				}

				// m is the inclusive end of the run, which is why one is added to the length.
				string substring = text.Substring(n, m - n + 1);

				yield return new KeyValuePair<string, TypefaceKey>(substring, key);

				m++;

				n = m;

				// The key is resolved for the first character of the next run; past the end of the
				// text 'X' is used, and the result is never yielded.
				key = ResolveFont(key, m < text.Length ? text[m] : 'X');

				cachedTypeface = currentTypeface.Value.Value;
			}
		}
	}
}
