/*
 * Interns glyph-run properties, fonts and font faces, so equal values resolve to a single shared
 * instance. Each level is built from the interned level below it: properties use a cached font,
 * and the font uses a cached face.
 */
namespace RalsaLin.Office.Drawing.Text.Formatting {
	using System.Collections.Generic;

	internal sealed class GlyphRunPropertiesCache {
		private readonly Dictionary<GlyphRunProperties, GlyphRunProperties> propertiesCache = new Dictionary<GlyphRunProperties, GlyphRunProperties>();
		private readonly Dictionary<GlyphRunFont, GlyphRunFont> fontCache = new Dictionary<GlyphRunFont, GlyphRunFont>();
		private readonly Dictionary<GlyphRunFontFace, GlyphRunFontFace> fontFaceCache = new Dictionary<GlyphRunFontFace, GlyphRunFontFace>();

		/// <summary>
		/// On a miss, a new instance is stored rather than the one passed in. Later changes to the
		/// passed object, such as GlyphRunFont.Set, therefore cannot alter a stored key.
		/// </summary>
		internal GlyphRunProperties Cache(GlyphRunProperties value) {
			GlyphRunProperties cached;
			if (!this.propertiesCache.TryGetValue(value, out cached)) {
				cached = new GlyphRunProperties(this.Cache(value.Font), value.Language, value.Color, value.FlowDirection);
				this.propertiesCache.Add(cached, cached);
			}
			return cached;
		}

		private GlyphRunFont Cache(GlyphRunFont value) {
			GlyphRunFont cached;
			if (!this.fontCache.TryGetValue(value, out cached)) {
				cached = new GlyphRunFont(this.Cache(value.Face), value.Size);
				this.fontCache.Add(cached, cached);
			}
			return cached;
		}

		private GlyphRunFontFace Cache(GlyphRunFontFace value) {
			GlyphRunFontFace cached;
			if (!this.fontFaceCache.TryGetValue(value, out cached)) {
				cached = new GlyphRunFontFace(value.Typeface, value.DeviceFont, value.DeviceFontName);
				this.fontFaceCache.Add(cached, cached);
			}
			return cached;
		}
	}
}
