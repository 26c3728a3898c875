using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.Linq;
using System.Xml.Schema;
using RalsaLin.Office.Document.Utilities;
using RalsaLin.Office.Document.Utilities.Xml;

namespace RalsaLin.Office.Document
{
	/// <summary>
	/// Represents an ARGB (alpha, red, green, blue) color.
	/// </summary>
	public struct Color : IEquatable<Color>
	{
		/// <summary>
		/// Packed as 0xAARRGGBB; a zero value means Empty, and 0x00FFFFFF is reserved for Auto.
		/// </summary>
		readonly int data;

		/// <summary>
		/// Initializes a new instance of the <see cref="Color" /> structure.
		/// </summary>
		/// <param name="red">The red component value for the new <see cref="Color" />.</param>
		/// <param name="green">The green component value for the new <see cref="Color" />.</param>
		/// <param name="blue">The blue component value for the new <see cref="Color" />.</param>
		public Color(byte red, byte green, byte blue)
		{
			// Alpha is forced to 0xFF, so public constructors never produce Empty or Auto; e.g.
			// (255, 0, 0) gives 0xFFFF0000.
			this.data = unchecked((int) 0xFF000000) | (red << 16) | (green << 8) | blue;
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="Color" /> structure.
		/// </summary>
		/// <param name="hex">The hexadecimal RRGGBB value; the color is always opaque.</param>
		public Color(int hex)
		{
			// Bits above RRGGBB are OR-ed in unmasked, so a hex value over 0xFFFFFF can change the
			// alpha byte.
			this.data = unchecked((int) 0xFF000000) | hex;
		}

		/// <summary>
		/// Private because it allows a zero alpha; that is the only way to build Auto.
		/// </summary>
		Color(byte alpha, byte red, byte green, byte blue)
		{
			this.data = (alpha << 24) | (red << 16) | (green << 8) | blue;
		}

		internal Color(byte alpha, Color color) : this(alpha, color.R, color.G, color.B)
		{
		}

		internal byte A
		{
			get { return (byte) (this.data >> 24); }
		}

		/// <summary>
		/// Gets the red component value.
		/// </summary>
		/// <value>The red component value.</value>
		/// <returns>The red component value.</returns>
		public byte R
		{
			get { return (byte) (this.data >> 16); }
		}

		/// <summary>
		/// Gets the green component value.
		/// </summary>
		/// <value>The green component value.</value>
		/// <returns>The green component value.</returns>
		public byte G
		{
			get { return (byte) (this.data >> 8); }
		}

		/// <summary>
		/// Gets the blue component value.
		/// </summary>
		/// <value>The blue component value.</value>
		/// <returns>The blue component value.</returns>
		public byte B
		{
			get { return (byte) this.data; }
		}

		/// <summary>
		/// Auto is white with zero alpha, distinct from opaque White (0xFFFFFFFF).
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] internal bool IsAuto => this.data == 0x00FFFFFF;

		/// <summary>
		/// Gets a value indicating whether this structure is uninitialized.
		/// </summary>
		/// <value><c>true</c> if this color structure is uninitialized; otherwise, <c>false</c>.</value>
		/// <returns><c>true</c> if this color structure is uninitialized; otherwise <c>false</c>.</returns>
		public bool IsEmpty => this.data == 0;

		/// <summary>
		/// Determines whether this instance and a specified object represent the same type and value.
		/// </summary>
		/// <param name="other">The color to compare.</param>
		/// <returns><c>true</c> if this instance and <paramref name="other"/> are equal; otherwise, <c>false</c>.</returns>
		public bool Equals(Color other)
		{
			return this.data == other.data;
		}

		/// <summary>
		/// Determines whether the specified <see cref="System.Object"/> is equal to this instance.
		/// </summary>
		/// <param name="obj">The <see cref="System.Object" /> to compare with this instance.</param>
		/// <returns><c>true</c> if the specified <see cref="System.Object" /> is equal to this instance; otherwise, <c>false</c>.</returns>
		public override bool Equals(object obj)
		{
			return obj is Color && this.Equals((Color) obj);
		}

		/// <summary>
		/// Returns the hash code for this instance.
		/// </summary>
		/// <returns>A hash code for the current <see cref="Color"/> structure.</returns>
		[SuppressMessage("Microsoft.Usage", "CA2301:EmbeddableTypesInContainersRule", MessageId = "System.Int32",
			Justification = "The return value is intergal hash-code value.")] public override int GetHashCode()
		{
			return this.data;
		}

		/// <summary>
		/// Creates and returns a string that represents the current <see cref="Color"/> structure.
		/// </summary>
		/// <returns>A string that represents the current <see cref="Color"/> structure</returns>
		public override string ToString()
		{
			return this.IsEmpty ? "Empty" : string.Format(CultureInfo.InvariantCulture, "Alpha: {0:X2}, Red: {1:X2}, Green: {2:X2}, Blue: {3:X2}", this.A, this.R, this.G, this.B);
		}

		/// <summary>
		/// Determines whether the specified <see cref="Color" /> instances are equal.
		/// </summary>
		/// <param name="first">The first <see cref="Color" /> instance to compare.</param>
		/// <param name="second">The second <see cref="Color" /> instance to compare.</param>
		/// <returns><c>true</c> if the specified <see cref="Color" /> instances are equal; otherwise, <c>false</c>.</returns>
		public static bool operator ==(Color first, Color second)
		{
			return first.Equals(second);
		}

		/// <summary>
		/// Determines whether the specified <see cref="Color" /> instances are not equal.
		/// </summary>
		/// <param name="first">The first <see cref="Color" /> instance to compare.</param>
		/// <param name="second">The second <see cref="Color" /> instance to compare.</param>
		/// <returns><c>true</c> if the specified <see cref="Color" /> instances are not equal; otherwise, <c>false</c>.</returns>
		public static bool operator !=(Color first, Color second)
		{
			return !(first == second);
		}

		/// <summary>
		/// Inputs are fractions in 0..1; h = 1.0 gives sextant 6, which no case matches, leaving a
		/// grey of luminance l.
		/// </summary>
		internal static Color FromHueSaturationLuminance(double h, double s, double l)
		{
			double r, g, b;

			double tmp1, tmp2;

			r = g = b = l;

			// Upper bound of the channel range; e.g. l = 0.5, s = 1 gives tmp2 = 1 and tmp1 = 0.
			tmp2 = l <= 0.5 ? l * (1.0 + s) : l + s - (l * s);

			// Zero only when l is 0, and then the colour is black.
			if (tmp2 > 0)
			{
				tmp1 = l + l - tmp2;

				// Equals 1 - tmp1 / tmp2, so step moves from 0 up to tmp2 - tmp1 within one
				// sextant.
				double sv = (tmp2 - tmp1) / tmp2;
				h *= 6.0;

				// Each sextant is 60 degrees of hue; one channel stays at tmp2, one at tmp1, and
				// the third rises or falls.
				int sextant = (int) h;
				double fraction = h - sextant;
				double step = tmp2 * sv * fraction;
				double rising = tmp1 + step;
				double falling = tmp2 - step;

				switch (sextant)
				{
					case 0:
						r = tmp2;
						g = rising;
						b = tmp1;
						break;

					case 1:
						r = falling;
						g = tmp2;
						b = tmp1;
						break;

					case 2:
						r = tmp1;
						g = tmp2;
						b = rising;
						break;

					case 3:
						r = tmp1;
						g = falling;
						b = tmp2;
						break;

					case 4:
						r = rising;
						g = tmp1;
						b = tmp2;
						break;

					case 5:
						r = tmp2;
						g = tmp1;
						b = falling;
						break;
				}
			}

			// Convert.ToByte rounds half to even and throws OverflowException outside 0..255, so
			// inputs must stay in range.
			byte red = Convert.ToByte(r * 255.0d);
			byte green = Convert.ToByte(g * 255.0d);
			byte blue = Convert.ToByte(b * 255.0d);
			return new Color(red, green, blue);
		}

		internal void GetHueSaturationLuminance(out double h, out double s, out double l)
		{
			// Normalize RGB values to 1.
			double r = this.R / 255.0d;
			double g = this.G / 255.0d;
			double b = this.B / 255.0d;

			h = 0;
			s = 0;
			l = 0;

			// Calculate Maximum RGB value.
			double max = Math.Max(r, g);
			max = Math.Max(max, b);

			// Calculate Minimum RGB value.
			double min = Math.Min(r, g);
			min = Math.Min(min, b);

			// Luminance value.
			l = (min + max) / 2;

			// Black has no hue or saturation, so both stay 0.
			if (l <= 0)
				return;

			// Saturation value.
			double delta = max - min;
			s = delta;

			// A zero delta means grey; hue and saturation stay 0, and the division by delta below
			// is never reached.
			if (s > 0)
				s = s / (l <= 0.5 ? max + min : 2 - max - min);
			else
				return;

			// Hue value.
			double deltaR = (max - r) / delta;
			double deltaG = (max - g) / delta;
			double deltaB = (max - b) / delta;

			// Hue in sixths before scaling; e.g. pure red (1, 0, 0) gives deltaB = 1, so h = 6 / 6
			// = 1.0 rather than 0.
			if (r == max)
				h = g == min ? 5 + deltaB : 1 - deltaG;
			else if (g == max)
				h = b == min ? 1 + deltaR : 3 - deltaB;
			else
				h = r == min ? 3 + deltaG : 5 - deltaR;

			h = h / 6.0;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal double Luminanace
		{
			// Relative luminance from linearised sRGB channels with the 0.2126 / 0.7152 / 0.0722
			// weights; white gives 1, black 0.
			get { return (GetLuminanace(this.R) * 0.2126d + GetLuminanace(this.G) * 0.7152d + GetLuminanace(this.B) * 0.0722d); }
		}

		internal static double Contrast(double luminanace1, double luminanace2)
		{
			double lighter = Math.Max(luminanace1, luminanace2);
			double darker = Math.Min(luminanace1, luminanace2);

			// The 0.05 offsets bound the ratio; black on white gives 1.05 / 0.05 = 21, equal
			// colours give 1.
			return ((lighter + 0.05d) / (darker + 0.05d));
		}

		private static double GetLuminanace(byte component)
		{
			double d = component / 255.0d;

			// sRGB transfer curve: linear below the 0.03928 threshold, a 2.4 power curve above it.
			return d <= 0.03928d ? d / 12.92d : (Math.Pow(((d + 0.055d) / 1.055d), 2.4d));
		}

		#region . Static fields .

		// Specifies automatic color.
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] internal static readonly Color Auto = new Color(0, 255, 255, 255);

		// Default value.
		/// <summary>
		/// Specifies that the <see cref="Color"/> structure is uninitialized.
		/// </summary>
		public static readonly Color Empty;

		// Colors.
		public static readonly Color White = new Color(255, 255, 255);

		public static readonly Color Black = new Color(0, 0, 0);

		public static readonly Color Blue = new Color(0, 0, 255);

		public static readonly Color Brown = new Color(165, 42, 42);

		public static readonly Color Gray = new Color(128, 128, 128);

		public static readonly Color Green = new Color(0, 255, 0);

		public static readonly Color Orange = new Color(255, 165, 0);

		public static readonly Color Pink = new Color(255, 192, 203);

		public static readonly Color Purple = new Color(128, 0, 128);

		public static readonly Color Red = new Color(255, 0, 0);

		public static readonly Color Yellow = new Color(255, 255, 0);

		public static readonly Color Cyan = new Color(0xFFFF);

		public static readonly Color DarkBlue = new Color(0x000080);

		public static readonly Color DarkCyan = new Color(0x008080);

		public static readonly Color DarkGray = new Color(0x808080);

		public static readonly Color DarkGreen = new Color(0x008000);

		public static readonly Color DarkMagenta = new Color(0x800080);

		public static readonly Color DarkRed = new Color(0x800000);

		public static readonly Color DarkYellow = new Color(0x808000);

		public static readonly Color LightGray = new Color(0xC0C0C0);

		public static readonly Color Magenta = new Color(0xFF00FF);

		#endregion
	}
}
