/*
 * Caches WPF Typeface objects by TypefaceKey. On a miss it builds a FontFamily from the key's
 * first family name, resolved against baseUri, and picks a typeface through the key. It also
 * lazily creates a FontFallbackResolver that shares this cache. TryGetOrAdd returns false when the
 * key has no name or when no usable family or typeface can be built.
 */
using System;
using System.Collections.Generic;
using System.Windows.Media;

namespace External.Rendering.Extensions
{
	internal sealed class TypefaceCache
	{
		private readonly Uri baseUri;
		private readonly IDictionary<string, FontFamily> fontFamilies;
		private readonly IDictionary<TypefaceKey, CachedTypeface> typefaces;
		private FontFallbackResolver fallbackResolver;

		public FontFallbackResolver FallbackResolver
		{
			get
			{
				// Created on first use and bound to this cache, so every caller shares one
				// resolver and its current-typeface state.
				return fallbackResolver ?? (fallbackResolver = new FontFallbackResolver(this));
			}
			private set
			{
				fallbackResolver = value;
			}
		}

		public TypefaceCache(Uri baseUri)
		{
			this.baseUri = baseUri;
			this.fontFamilies = new Dictionary<string, FontFamily>();
			this.typefaces = new Dictionary<TypefaceKey, CachedTypeface>();
		}

		public bool TryGetOrAdd(TypefaceKey key, out CachedTypeface cachedTypeface)
		{
			FontFamily fontFamily;
			bool containsFontFamily;

			if (key.FontName != null)
			{
				// A cached entry is reused only if its typeface maps a space glyph; otherwise it
				// is rebuilt below and the entry is overwritten.
				if (typefaces.TryGetValue(key, out cachedTypeface) && cachedTypeface.Typeface.CharacterToGlyphMap.ContainsKey(' '))
				{
					return true;
				}

				// Only the first comma-separated name is used, so "Verdana,Arial" looks up
				// "Verdana".
				string fontFamilyName = key.FontName.Split(',')[0].Trim();

				containsFontFamily = fontFamilies.TryGetValue(fontFamilyName, out fontFamily);
			}
			else
			{
				fontFamily = null;
				containsFontFamily = false;
			}

			return TryGetAndAdd(key, fontFamily, containsFontFamily, out cachedTypeface);
		}

		/// <summary>
		/// A family given by the caller is used directly. Without one, a family is created only if
		/// none was recorded, and it is kept only when it has family names and yields a typeface.
		/// Every other case returns false with a default CachedTypeface.
		/// </summary>
		private bool TryGetAndAdd(TypefaceKey key, FontFamily fontFamily, bool containsFontFamily, out CachedTypeface cachedTypeface)
		{
			if (fontFamily != null)
			{
				cachedTypeface = new CachedTypeface(fontFamily, key.CreateTypeface(fontFamily));

				typefaces[key] = cachedTypeface;

				return true;
			}

			if (!containsFontFamily)
			{
				fontFamily = key.CreateFontFamily(baseUri);

				if (fontFamily != null)
				{
					if (fontFamily.FamilyNames.Count > 0)
					{
						Typeface typeface = key.CreateTypeface(fontFamily);

						if (typeface != null)
						{
							cachedTypeface = new CachedTypeface(fontFamily, typeface);

							typefaces[key] = cachedTypeface;

							return true;
						}
					}
				}
			}

			cachedTypeface = default(CachedTypeface);

			return false;
		}
	}
}
