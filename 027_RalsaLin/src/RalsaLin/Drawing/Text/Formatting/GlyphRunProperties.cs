/*
 * Groups the font, language, color and flow direction that describe a glyph run, with equality and
 * hashing over all four so instances holding the same values compare equal. The parameterless
 * constructor and Set let one instance be refilled repeatedly, while the four-argument constructor
 * builds one with fixed values. Font is read-only as a reference, so Set changes it through
 * Font.Set.
 */
namespace RalsaLin.Drawing.Text.Formatting
{
	sealed class GlyphRunProperties : System.IEquatable<GlyphRunProperties>
	{
		public GlyphRunFont Font
		{
			get;
		}

		public Language Language
		{
			get;
			private set;
		}

		public Color Color
		{
			get;
			private set;
		}

		public FlowDirection FlowDirection
		{
			get;
			private set;
		}

		/// <summary>
		/// Starts with an empty font for Set to fill in later.
		/// </summary>
		internal GlyphRunProperties()
		{
			Font = new GlyphRunFont();
		}

		internal GlyphRunProperties(GlyphRunFont font, Language language, Color color, FlowDirection flowDirection)
		{
			Font = font;
			Language = language;
			Color = color;
			FlowDirection = flowDirection;
		}

		/// <summary>
		/// Changes this instance in place, including its Font, so anyone holding this instance sees
		/// the new values.
		/// </summary>
		internal void Set(
			CanonicalGlyphTypeface typeface,
			CanonicalCompositeTypeface deviceFont,
			string deviceFontName,
			double size,
			Language language,
			Color color,
			FlowDirection flowDirection)
		{
			this.Font.Set(typeface, deviceFont, deviceFontName, size);
			this.Language = language;
			this.Color = color;
			this.FlowDirection = flowDirection;
		}

		/// <summary>
		/// A null or non-GlyphRunProperties argument yields false.
		/// </summary>
		public override bool Equals(object obj)
		{
			var other = obj as GlyphRunProperties;
			if (other == null)
			{
				return false;
			}
			return Equals(other);
		}

		public bool Equals(GlyphRunProperties other)
		{
			return
				Font.Equals(other.Font) &&
				(object)Language == other.Language && // Reference equality is enough for performance and for
				                                       // accuracy since we're only really trying to speed
				                                       // up the case where we need to regenerate tokens
				                                       // for a simple change to the eventual text color, etc.
				Color == other.Color &&
				FlowDirection == other.FlowDirection;
		}

		/// <summary>
		/// Starts from the font hash and folds in each remaining value by multiplying and adding,
		/// skipping a null Language, then scrambles the result.
		/// </summary>
		public override int GetHashCode()
		{
			int hashCode = Font.GetHashCode();
			if (Language != null)
			{
				hashCode = Hash.Multiply(hashCode) + Language.GetHashCode();
			}
			hashCode = Hash.Multiply(hashCode) + Color.GetHashCode();
			hashCode = Hash.Multiply(hashCode) + FlowDirection.GetHashCode();
			return Hash.Scramble(hashCode);
		}
	}
}
