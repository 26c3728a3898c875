/*
 * Holds a shading value name and two optional colors. Color and SetColor use the pattern color
 * when the value is "solid" and the background color otherwise. Instances are immutable, and
 * SetColor returns a new one.
 */
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Office.Document.StyleImplementation
{
	[SuppressMessage("Microsoft.Performance", "CA1815", Justification = "All fields are readonly.")]
	internal struct ShadingData : System.IEquatable<ShadingData>
	{
		#region Fields

		private readonly string val;
		private readonly Color? pattern;
		private readonly Color? background;

		#endregion Fields

		public ShadingData(string val, Color? pattern, Color? background)
		{
			// A null val is stored as the empty string, so it reads the same as an explicit empty
			// value.
			this.val = val ?? string.Empty;
			this.pattern = pattern;
			this.background = background;
		}

		#region Equality

		public Color? Color => this.val == "solid" ? this.pattern : this.background;

		public string Val => this.val;

		public Color? Pattern => this.pattern;

		public Color? Background => this.background;

		/// <summary>
		/// Writes the color into the same slot that Color reads, so new ShadingData("solid", p,
		/// b).SetColor(c).Color returns c while the background stays b.
		/// </summary>
		public ShadingData SetColor(Color color) => new ShadingData(this.val,
			this.val == "solid" ? color : this.pattern,
			this.val != "solid" ? color : this.background);

		public bool Equals(ShadingData other) =>
			this.val == other.val &&
			this.pattern == other.pattern &&
			this.background == other.background;

		public override bool Equals(object obj) => !(obj is ShadingData) ? false : this.Equals((ShadingData)obj);

		public override int GetHashCode() => (this.val ?? string.Empty).GetHashCode() ^ this.pattern.GetHashCode() ^
			this.background.GetHashCode();

		public static bool operator ==(ShadingData first, ShadingData second) => first.Equals(second);

		public static bool operator !=(ShadingData first, ShadingData second) => !(first == second);

		#endregion Equality
	}
}
