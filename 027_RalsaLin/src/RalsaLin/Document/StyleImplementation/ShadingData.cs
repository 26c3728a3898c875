/*
 * Immutable shading value made of a pattern name and two optional colors, compared and hashed by
 * all three fields.
 */
namespace RalsaLin.Document.StyleImplementation {
	using System;

	internal struct ShadingData : IEquatable<ShadingData> {
		readonly string val;
		readonly Color? pattern;
		readonly Color? background;

		public ShadingData(string val, Color? pattern, Color? background) {
			// Null becomes empty, so a value from this constructor never carries a null name into
			// comparisons with "solid" or into Equals.
			this.val = val ?? string.Empty;
			this.pattern = pattern;
			this.background = background;
		}

		public Color? Color {
			// With val "solid" the visible color is the pattern color; otherwise it is the
			// background. SetColor writes to the same slot that Color reads, so reading Color
			// after SetColor(c) gives c.
			get { return val == "solid" ? this.pattern : this.background; }
		}

		public string Val {
			get { return val; }
		}

		public Color? Pattern {
			get { return pattern; }
		}

		public Color? Background {
			get { return background; }
		}

		public ShadingData SetColor(Color color) {
			return new ShadingData(val, val == "solid" ? color : this.pattern, val != "solid" ? color : this.background);
		}

		public bool Equals(ShadingData other) {
			return val == other.val && this.pattern == other.pattern && this.background == other.background;
		}

		public override bool Equals(object obj)
		{
			if(!(obj is ShadingData))
				return false;
			return Equals((ShadingData)obj);
		}

		public override int GetHashCode()
		{
			// A default struct has a null val, which hashes as an empty one.
			return (val ?? string.Empty).GetHashCode() ^ pattern.GetHashCode() ^ background.GetHashCode(); 
		}

		public static bool operator ==(ShadingData first, ShadingData second) {
			return first.Equals(second);
		}

		public static bool operator !=(ShadingData first, ShadingData second) {
			return !(first == second);
		}
	}
}
