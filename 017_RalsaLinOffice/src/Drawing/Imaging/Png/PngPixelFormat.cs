using System;

namespace RalsaLin.Office.Drawing.Imaging.Png
{
	/// <summary>
	/// Specifies pixel layout in PNG format.
	/// </summary>
	internal readonly struct PngPixelFormat : IEquatable<PngPixelFormat>
	{
		public readonly PngColorType ColorType;
		public readonly int BitDepth;

		public PngPixelFormat(PngColorType colorType, int bitDepth)
		{
			this.ColorType = colorType;
			this.BitDepth = bitDepth;
		}

		public PngPixelFormat(int bitDepth, PngColorType colorType)
		{
			this.ColorType = colorType;
			this.BitDepth = bitDepth;
		}

		/// <summary>
		/// Samples per pixel, indexed by PNG colour type: 0 grey 1, 2 RGB 3, 3 indexed 1, 4
		/// grey+alpha 2, 6 RGBA 4. Types 1 and 5 give 0.
		/// </summary>
		public int Colors => colorCounts[(byte)this.ColorType];

		/// <summary>
		/// For example, RGBWithAlpha at depth 16 is 4 * 16 = 64 bits, and Indexed at depth 4 is 4
		/// bits.
		/// </summary>
		public int BitsPerPixel => this.Colors * this.BitDepth;

		/// <summary>
		/// Bit tests are used because IHDR writes ColorType as the PNG type byte.
		/// GreyscaleWithAlpha is the alpha bit, so RGBWithAlpha has it too.
		/// </summary>
		public bool IsPalettized => (this.ColorType & PngColorType.Palette) != 0;

		public bool HasAlpha => (this.ColorType & PngColorType.GreyscaleWithAlpha) != 0;

		#region Methods
		#region Overrides

		public override bool Equals(object? obj)
		{
			PngPixelFormat other;
			if (obj is PngPixelFormat)
				other = (PngPixelFormat)obj;
			else
				return false;
			return this.Equals(other);
		}

		/// <summary>
		/// Determines whether two values are equal.
		/// </summary>
		/// <param name="other">Another value to compare.</param>
		/// <returns>true if two values are equal respectively.</returns>
		public bool Equals(PngPixelFormat other) => this.ColorType == other.ColorType && this.BitDepth == other.BitDepth;

		public override int GetHashCode() => this.ColorType.GetHashCode() ^ this.BitDepth.GetHashCode();

		public override string ToString() => $"{this.ColorType} {this.BitDepth}";
		#endregion
		#endregion

		#region Operators

		/// <summary>
		/// Determines whether two values are equal.
		/// </summary>
		/// <param name="x">A value to compare.</param>
		/// <param name="y">Another value to compare to.</param>
		/// <returns>true if two values are equal respectively; otherwise, false.</returns>
		public static bool operator ==(PngPixelFormat x, PngPixelFormat y) => x.ColorType == y.ColorType && x.BitDepth == y.BitDepth;

		/// <summary>
		/// Determines whether two values are not equal.
		/// </summary>
		/// <param name="x">A value to compare.</param>
		/// <param name="y">Another value to compare to.</param>
		/// <returns>true if two values are not equal respectively; otherwise, false.</returns>
		public static bool operator !=(PngPixelFormat x, PngPixelFormat y) => x.ColorType != y.ColorType || x.BitDepth != y.BitDepth;
		#endregion

		#region Fields

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly int[] colorCounts = { 1, 0, 3, 1, 2, 0, 4 };
		#endregion
	}
}
