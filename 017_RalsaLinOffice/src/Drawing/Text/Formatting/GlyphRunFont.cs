/*
 * Describes a font face at a given size, with line height and baseline computed lazily from the
 * face's line spacing. Scale converts font units to layout units and is fixed when the font is
 * constructed. Equality and hashing use only Face and Size, so two instances with the same values
 * count as equal when used as dictionary keys.
 */
namespace RalsaLin.Office.Drawing.Text.Formatting {
	using Collections;
	using Interop;
	using OpenType;
	using System;
	using System.Diagnostics;

	internal sealed class GlyphRunFont : IEquatable<GlyphRunFont> {
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double height;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double baseline;

		public GlyphRunFontFace Face { get; private set; }

		public double Size { get; private set; }

		public double Scale { get; }

		internal GlyphRunFont() {
			this.Face = new GlyphRunFontFace();
			// The parameterless constructor starts height and baseline at -1, so their getters
			// return -1 rather than computing a value. The other constructor leaves them at 0,
			// which triggers the lazy computation.
			this.height = this.baseline = -1;
		}

		internal GlyphRunFont(GlyphRunFontFace face, double size) {
			this.Face = face;
			this.Size = size;
			this.Scale = this.Size / this.Face.UnitsPerEm;
		}

		/// <summary>
		/// Computed on first read as the face's line spacing times Size, then cached.
		/// </summary>
		public double Height {
			get {
				if (this.height == 0)
					this.height = this.Face.DeviceFontOrTypeface.LineSpacing * this.Size;
				return this.height;
			}
		}

		public double Baseline {
			get {
				if (this.baseline == 0)
					this.baseline = this.Face.DeviceFontOrTypeface.BaselineWithHalfLineGap * this.Size;
				return this.baseline;
			}
		}

		/// <summary>
		/// Changes Face and Size in place, but Scale keeps the value set at construction.
		/// </summary>
		internal void Set(CanonicalGlyphTypeface typeface, CanonicalCompositeTypeface deviceFont, string deviceFontName, double size) {
			this.Face.Set(typeface, deviceFont, deviceFontName);
			this.Size = size;
		}

		public override bool Equals(object obj) {
			var other = obj as GlyphRunFont;
			if (other == null)
				return false;
			return this.Equals(other);
		}

		public bool Equals(GlyphRunFont other) {
			return this.Face.Equals(other.Face) && this.Size == other.Size;
		}

		public override int GetHashCode() {
			// Mixes the face hash with the size hash, so fonts that are equal under Equals also
			// share a hash.
			return Hash.Scramble(Hash.Multiply(this.Face.GetHashCode()) + this.Size.GetHashCode());
		}
	}
}
