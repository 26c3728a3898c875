using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.CompilerServices;
using System.Globalization;

namespace RalsaLin.Office.Document
{
	/// <summary>
	/// Represents a color.
	/// </summary>
	public struct Color : IEquatable<Color>
	{
		/// <summary>
		/// Represents a color with a refers to an automatic color.
		/// </summary>
		[SuppressMessage("Microsoft.Performance", "CA1810:InitializeReferenceTypeStaticFieldsInline", Justification = "Changing it will help the minifier to reduce code size.")]
		[SuppressMessage("Microsoft.StyleCop.CSharp.ReadabilityRules", "SA1600:ElementsMustBeDocumented", Justification = "Code is self explaining.")]
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly Color Auto = new Color(0, 255, 255, 255);

		/// <summary>
		/// Represents a color that is null.
		/// </summary>
		[SuppressMessage("Microsoft.Performance", "CA1810:InitializeReferenceTypeStaticFieldsInline", Justification = "Changing it will help the minifier to reduce code size.")]
		[SuppressMessage("Microsoft.StyleCop.CSharp.ReadabilityRules", "SA1600:ElementsMustBeDocumented", Justification = "Code is self explaining.")]
		public static readonly Color Empty = new Color();

		/// <summary>
		/// Represents the color white.
		/// </summary>
		[SuppressMessage("Microsoft.Performance", "CA1810:InitializeReferenceTypeStaticFieldsInline", Justification = "Changing it will help the minifier to reduce code size.")]
		[SuppressMessage("Microsoft.StyleCop.CSharp.ReadabilityRules", "SA1600:ElementsMustBeDocumented", Justification = "Code is self explaining.")]
		public static readonly Color White = new Color(255, 255, 255);

		/// <summary>
		/// Represents the color black.
		/// </summary>
		[SuppressMessage("Microsoft.Performance", "CA1810:InitializeReferenceTypeStaticFieldsInline", Justification = "Changing it will help the minifier to reduce code size.")]
		[SuppressMessage("Microsoft.StyleCop.CSharp.ReadabilityRules", "SA1600:ElementsMustBeDocumented", Justification = "Code is self explaining.")]
		public static readonly Color Black = new Color(0, 0, 0);

		/// <summary>
		/// Represents the color blue.
		/// </summary>
		[SuppressMessage("Microsoft.Performance", "CA1810:InitializeReferenceTypeStaticFieldsInline", Justification = "Changing it will help the minifier to reduce code size.")]
		[SuppressMessage("Microsoft.StyleCop.CSharp.ReadabilityRules", "SA1600:ElementsMustBeDocumented", Justification = "Code is self explaining.")]
		public static readonly Color Blue = new Color(0, 0, 255);

		/// <summary>
		/// Represents the color brown.
		/// </summary>
		[SuppressMessage("Microsoft.Performance", "CA1810:InitializeReferenceTypeStaticFieldsInline", Justification = "Changing it will help the minifier to reduce code size.")]
		[SuppressMessage("Microsoft.StyleCop.CSharp.ReadabilityRules", "SA1600:ElementsMustBeDocumented", Justification = "Code is self explaining.")]
		public static readonly Color Brown = new Color(165, 42, 42);

		/// <summary>
		/// Represents the color gray.
		/// </summary>
		[SuppressMessage("Microsoft.Performance", "CA1810:InitializeReferenceTypeStaticFieldsInline", Justification = "Changing it will help the minifier to reduce code size.")]
		[SuppressMessage("Microsoft.StyleCop.CSharp.ReadabilityRules", "SA1600:ElementsMustBeDocumented", Justification = "Code is self explaining.")]
		public static readonly Color Gray = new Color(128, 128, 128);

		/// <summary>
		/// Represents the color green.
		/// </summary>
		[SuppressMessage("Microsoft.Performance", "CA1810:InitializeReferenceTypeStaticFieldsInline", Justification = "Changing it will help the minifier to reduce code size.")]
		[SuppressMessage("Microsoft.StyleCop.CSharp.ReadabilityRules", "SA1600:ElementsMustBeDocumented", Justification = "Code is self explaining.")]
		public static readonly Color Green = new Color(0, 255, 0);

		/// <summary>
		/// Represents the color orange.
		/// </summary>
		[SuppressMessage("Microsoft.Performance", "CA1810:InitializeReferenceTypeStaticFieldsInline", Justification = "Changing it will help the minifier to reduce code size.")]
		[SuppressMessage("Microsoft.StyleCop.CSharp.ReadabilityRules", "SA1600:ElementsMustBeDocumented", Justification = "Code is self explaining.")]
		public static readonly Color Orange = new Color(255, 165, 0);

		/// <summary>
		/// Represents the color pink.
		/// </summary>
		[SuppressMessage("Microsoft.Performance", "CA1810:InitializeReferenceTypeStaticFieldsInline", Justification = "Changing it will help the minifier to reduce code size.")]
		[SuppressMessage("Microsoft.StyleCop.CSharp.ReadabilityRules", "SA1600:ElementsMustBeDocumented", Justification = "Code is self explaining.")]
		public static readonly Color Pink = new Color(255, 192, 203);

		/// <summary>
		/// Represents the color purple.
		/// </summary>
		[SuppressMessage("Microsoft.Performance", "CA1810:InitializeReferenceTypeStaticFieldsInline", Justification = "Changing it will help the minifier to reduce code size.")]
		[SuppressMessage("Microsoft.StyleCop.CSharp.ReadabilityRules", "SA1600:ElementsMustBeDocumented", Justification = "Code is self explaining.")]
		public static readonly Color Purple = new Color(128, 0, 128);

		/// <summary>
		/// Represents the color red.
		/// </summary>
		[SuppressMessage("Microsoft.Performance", "CA1810:InitializeReferenceTypeStaticFieldsInline", Justification = "Changing it will help the minifier to reduce code size.")]
		[SuppressMessage("Microsoft.StyleCop.CSharp.ReadabilityRules", "SA1600:ElementsMustBeDocumented", Justification = "Code is self explaining.")]
		public static readonly Color Red = new Color(255, 0, 0);

		/// <summary>
		/// Represents the color yellow.
		/// </summary>
		[SuppressMessage("Microsoft.Performance", "CA1810:InitializeReferenceTypeStaticFieldsInline", Justification = "Changing it will help the minifier to reduce code size.")]
		[SuppressMessage("Microsoft.StyleCop.CSharp.ReadabilityRules", "SA1600:ElementsMustBeDocumented", Justification = "Code is self explaining.")]
		public static readonly Color Yellow = new Color(255, 255, 0);

		/// <summary>
		/// Represents the color cyan.
		/// </summary>
		[SuppressMessage("Microsoft.Performance", "CA1810:InitializeReferenceTypeStaticFieldsInline", Justification = "Changing it will help the minifier to reduce code size.")]
		[SuppressMessage("Microsoft.StyleCop.CSharp.ReadabilityRules", "SA1600:ElementsMustBeDocumented", Justification = "Code is self explaining.")]
		public static readonly Color Cyan = new Color(0x00FFFF);

		/// <summary>
		/// Represents the color dark blue.
		/// </summary>
		[SuppressMessage("Microsoft.Performance", "CA1810:InitializeReferenceTypeStaticFieldsInline", Justification = "Changing it will help the minifier to reduce code size.")]
		[SuppressMessage("Microsoft.StyleCop.CSharp.ReadabilityRules", "SA1600:ElementsMustBeDocumented", Justification = "Code is self explaining.")]
		public static readonly Color DarkBlue = new Color(0x000080);

		/// <summary>
		/// Represents the color dark cyan.
		/// </summary>
		[SuppressMessage("Microsoft.Performance", "CA1810:InitializeReferenceTypeStaticFieldsInline", Justification = "Changing it will help the minifier to reduce code size.")]
		[SuppressMessage("Microsoft.StyleCop.CSharp.ReadabilityRules", "SA1600:ElementsMustBeDocumented", Justification = "Code is self explaining.")]
		public static readonly Color DarkCyan = new Color(0x008080);

		/// <summary>
		/// Represents the color dark gray.
		/// </summary>
		[SuppressMessage("Microsoft.Performance", "CA1810:InitializeReferenceTypeStaticFieldsInline", Justification = "Changing it will help the minifier to reduce code size.")]
		[SuppressMessage("Microsoft.StyleCop.CSharp.ReadabilityRules", "SA1600:ElementsMustBeDocumented", Justification = "Code is self explaining.")]
		public static readonly Color DarkGray = new Color(0x808080);

		/// <summary>
		/// Represents the color dark green.
		/// </summary>
		[SuppressMessage("Microsoft.Performance", "CA1810:InitializeReferenceTypeStaticFieldsInline", Justification = "Changing it will help the minifier to reduce code size.")]
		[SuppressMessage("Microsoft.StyleCop.CSharp.ReadabilityRules", "SA1600:ElementsMustBeDocumented", Justification = "Code is self explaining.")]
		public static readonly Color DarkGreen = new Color(0x008000);

		/// <summary>
		/// Represents the color dark magenta.
		/// </summary>
		[SuppressMessage("Microsoft.Performance", "CA1810:InitializeReferenceTypeStaticFieldsInline", Justification = "Changing it will help the minifier to reduce code size.")]
		[SuppressMessage("Microsoft.StyleCop.CSharp.ReadabilityRules", "SA1600:ElementsMustBeDocumented", Justification = "Code is self explaining.")]
		public static readonly Color DarkMagenta = new Color(0x800080);

		/// <summary>
		/// Represents the color dark red.
		/// </summary>
		[SuppressMessage("Microsoft.Performance", "CA1810:InitializeReferenceTypeStaticFieldsInline", Justification = "Changing it will help the minifier to reduce code size.")]
		[SuppressMessage("Microsoft.StyleCop.CSharp.ReadabilityRules", "SA1600:ElementsMustBeDocumented", Justification = "Code is self explaining.")]
		public static readonly Color DarkRed = new Color(0x800000);

		/// <summary>
		/// Represents the color dark yellow.
		/// </summary>
		[SuppressMessage("Microsoft.Performance", "CA1810:InitializeReferenceTypeStaticFieldsInline", Justification = "Changing it will help the minifier to reduce code size.")]
		[SuppressMessage("Microsoft.StyleCop.CSharp.ReadabilityRules", "SA1600:ElementsMustBeDocumented", Justification = "Code is self explaining.")]
		public static readonly Color DarkYellow = new Color(0x808000);

		/// <summary>
		/// Represents the color light gray.
		/// </summary>
		[SuppressMessage("Microsoft.Performance", "CA1810:InitializeReferenceTypeStaticFieldsInline", Justification = "Changing it will help the minifier to reduce code size.")]
		[SuppressMessage("Microsoft.StyleCop.CSharp.ReadabilityRules", "SA1600:ElementsMustBeDocumented", Justification = "Code is self explaining.")]
		public static readonly Color LightGray = new Color(0xC0C0C0);

		/// <summary>
		/// Represents the color magenta.
		/// </summary>
		[SuppressMessage("Microsoft.Performance", "CA1810:InitializeReferenceTypeStaticFieldsInline", Justification = "Changing it will help the minifier to reduce code size.")]
		[SuppressMessage("Microsoft.StyleCop.CSharp.ReadabilityRules", "SA1600:ElementsMustBeDocumented", Justification = "Code is self explaining.")]
		public static readonly Color Magenta = new Color(0xFF00FF);

		/// <summary>
		/// Packed as alpha in bits 24 to 31, then red, green and blue. Opaque colours have the top
		/// bit set, so data is negative; for example White is -1.
		/// </summary>
		private readonly int data;

		/// <summary>
		/// Initializes a new instance of color that represents combination of red, green and blue elements of color.
		/// </summary>
		/// <param name="red">Red color.</param>
		/// <param name="green">Green color.</param>
		/// <param name="blue">Blue color.</param>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public Color(byte red, byte green, byte blue)
			: this(255, red, green, blue)
		{
		}

		/// <summary>
		/// Initializes a new instance of color from a combined red, green and blue value.
		/// </summary>
		/// <param name="hex">(R,G,B)</param>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public Color(int hex)
			: this(255, (byte)((hex & 0xFF0000) >> 16), (byte)((hex & 0x00FF00) >> 8), (byte)(hex & 0x0000FF))
		{
		}

		/// <summary>
		/// Initializes a new instance of color that represents combination of alfa, red, green and blue elements of color.
		/// </summary>
		/// <param name="alpha">Alpha channel.</param>
		/// <param name="red">Red channel.</param>
		/// <param name="green">Green channel.</param>
		/// <param name="blue">Blue channel.</param>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private Color(byte alpha, byte red, byte green, byte blue)
		{
			// alpha << 24 goes into the sign bit of the int when alpha is 128 or more. The getters
			// mask each channel back out.
			this.data = (alpha << 24) | (red << 16) | (green << 8) | blue;
		}

		/// <summary>
		/// Initializes a new instance of color from existing color object with a different alpha channel.
		/// </summary>
		/// <param name="alpha">New value of alpha channel.</param>
		/// <param name="color">A reference color.</param>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal Color(byte alpha, Color color)
		{
			// Keeps the RGB of color and replaces only its alpha.
			this.data = (alpha << 24) | (color.R << 16) | (color.G << 8) | color.B;
		}

		/// <summary>
		/// Gets alpha channel value.
		/// </summary>
		internal byte A
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				// 0xFF000000 is a uint, so the and-operation is done in long, which stops the sign
				// of data from spreading into the result.
				return (byte)((this.data & 0xFF000000) >> 24);
			}
		}

		/// <summary>
		/// Gets red channel value.
		/// </summary>
		public byte R
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return (byte)((this.data & 0xFF0000) >> 16);
			}
		}

		/// <summary>
		/// Gets green channel value.
		/// </summary>
		public byte G
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return (byte)((this.data & 0x00FF00) >> 8);
			}
		}

		/// <summary>
		/// Gets blue channel value.
		/// </summary>
		public byte B
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return (byte)(this.data & 0x0000FF);
			}
		}

		/// <summary>
		/// Gets a value indicating if it is an automatic color.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool IsAuto
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				// Any alpha of 0 counts as automatic, including Color.Empty, whose data is 0.
				return this.A == 0;
			}
		}

		/// <summary>
		/// Gets a value indicating if this struct is not yet initialized.
		/// </summary>
		public bool IsEmpty
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				// Only the all-zero value is empty. Black has alpha 255, so it is not empty.
				return this.data == 0;
			}
		}

		/// <summary>
		/// Compares hash code of given object with this one.
		/// </summary>
		/// <param name="other">Color to compare.</param>
		/// <returns>True if two objects have the same value, otherwise false.</returns>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public bool Equals(Color other)
		{
			return this.data == other.data;
		}

		/// <summary>
		/// Compares hash code of given object with this one.
		/// </summary>
		/// <param name="obj">Object to compare.</param>
		/// <returns>True if two objects have the same value, otherwise false.</returns>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public override bool Equals(object obj)
		{
			if (!(obj is Color))
			{
				return false;
			}

			return this.data == ((Color)obj).data;
		}

		/// <summary>
		/// Gets hash code for this object.
		/// </summary>
		/// <returns>Hash code for this object.</returns>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public override int GetHashCode()
		{
			// The packed value is its own hash, so equal colours always hash the same.
			return this.data;
		}
		
		/// <summary>
		/// Returns string that represents this object.
		/// </summary>
		/// <returns>String that represents this object.</returns>
		[MethodImpl(MethodImplOptions.NoInlining)]
		[SuppressMessage("Microsoft.Globalization", "CA1303:DoNotPassLiteralsAsLocalizedParameters", MessageId = "System.String.Format(System.String,System.Object,System.Object,System.Object)",
			Justification = "We do not have to localize XML attributes.")]
		public override string ToString()
		{
			// Writes the packed signed integer in invariant culture. For example, White gives "-1"
			// and Auto gives "16777215".
			return this.data.ToString(NumberFormatInfo.InvariantInfo);
		}

		/// <summary>
		/// Checks if two colors are equal.
		/// </summary>
		/// <param name="first">First value to compare.</param>
		/// <param name="second">Second value to compare.</param>
		/// <returns>Returns true, if they are equal otherwise false.</returns>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool operator ==(Color first, Color second)
		{
			return first.data == second.data;
		}

		/// <summary>
		/// Checks if two colors are not equal.
		/// </summary>
		/// <param name="first">First value to compare.</param>
		/// <param name="second">Second value to compare.</param>
		/// <returns>Returns true, if they are not equal otherwise false.</returns>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool operator !=(Color first, Color second)
		{
			return first.data != second.data;
		}

		/// <summary>
		/// Returns color from hue/saturation/luminance values.
		/// </summary>
		/// <param name="h">Hue.</param>
		/// <param name="s">Saturation.</param>
		/// <param name="l">Luminance.</param>
		/// <returns>Color from specifed HSL space.</returns>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Color FromHueSaturationLuminance(double h, double s, double l)
		{
			// s and l are read in the 0 to 1 range. For l below 0.5, y1 is l*(1+s). For example,
			// s=1 and l=0.5 give y1=1 and y2=0.
			double y1 = l < 0.5 ? l * (1.0 + s) : l + s - (s * l);
			double y2 = 2 * l - y1;

			// y2 is passed first as the low value and y1 as the high value. Red uses hue+120,
			// green uses hue, and blue uses hue-120. For example, h=0, s=1 and l=0.5 give (255, 0,
			// 0).
			return new Color(
				Color.DoubleToHueSaturationLuminance(y2, y1, Color.MoveHueSaturationLuminanceToValidRange(h + 120.0)),
				Color.DoubleToHueSaturationLuminance(y2, y1, Color.MoveHueSaturationLuminanceToValidRange(h)),
				Color.DoubleToHueSaturationLuminance(y2, y1, Color.MoveHueSaturationLuminanceToValidRange(h - 120.0)));
		}

		/// <summary>
		/// Calculates hue/saturation/luminance coefiicients.
		/// </summary>
		/// <param name="h">Hue.</param>
		/// <param name="s">Saturation.</param>
		/// <param name="l">Luminance.</param>
		[MethodImpl(MethodImplOptions.NoInlining)]
		[SuppressMessage("Microsoft.StyleCop.CSharp.DocumentationRules", "SA1642:ConstructorSummaryDocumentationMustBeginWithStandardText", Justification = "this is the way it is supposed to be done.")]
		[SuppressMessage("Microsoft.StyleCop.CSharp.NamingRules", "SA1310:FieldNamesMustNotContainUnderscore", Justification = "readability.")]
		internal void GetHueSaturationLuminance(out double h, out double s, out double l)
		{
			// Channels are scaled to 0 to 1 before finding the maximum and minimum.
			double var_R = (this.R / 255.0);
			double var_G = (this.G / 255.0);
			double var_B = (this.B / 255.0);

			double varMax = Math.Max(Math.Max(var_R, var_G), var_B);
			double varMin = Math.Min(Math.Min(var_R, var_G), var_B);

			l = (varMax + varMin) / 2;

			// A grey has no hue or saturation, so both are set to 0.
			if (varMax == varMin)
			{
				h = 0 / 360.0;
				s = 0;
			}
			else
			{
				double d = varMax - varMin;

				// The saturation formula switches at l = 0.5 to stay symmetric between dark and
				// light colours.
				s = l < 0.5 ? d / (varMax + varMin) : d / (2.0 - varMax - varMin);

				double dist_R = (((varMax - var_R) / 6.0) + (d / 2.0)) / d;
				double dist_G = (((varMax - var_G) / 6.0) + (d / 2.0)) / d;
				double dist_B = (((varMax - var_B) / 6.0) + (d / 2.0)) / d;
				// The hue branch is chosen by the largest channel. For example, pure green gives
				// dist_R = dist_B = 2/3, so h = (1/3)*360 = 120.
				if (var_R == varMax)
				{
					h = (dist_B - dist_G) * 360.0;
				}
				else if (var_G == varMax)
				{
					h = ((1.0 / 3.0) + dist_R - dist_B) * 360.0;
				}
				else
				{
					h = ((2.0 / 3.0) + dist_G - dist_R) * 360.0;
				}

				// h can come out negative, for example with the red maximum and B greater than G,
				// so it is wrapped into 0 to 360.
				h = MoveHueSaturationLuminanceToValidRange(h);
			}
		}

		/// <summary>
		/// Converts two double values into an interger representing RGB component.
		/// </summary>
		/// <param name="value1">Hex value 1.</param>
		/// <param name="value2">Hex value 2.</param>
		/// <param name="huesl">Hue/Saturation/Luminance value.</param>
		/// <returns>Integer representing RGB component.</returns>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private static byte DoubleToHueSaturationLuminance(double value1, double value2, double huesl)
		{
			double h = MoveHueSaturationLuminanceToValidRange(huesl);

			// Piecewise on the wrapped hue: a rise from the low to the high value below 60, the
			// high value from 60 to 180, a fall from 180 to 240, and the low value otherwise.
			if (h < 60.0)
			{
				// The cast to byte truncates, so for example 0.5 gives 127, not 128.
				return (byte)(Color.NormalizeHueSaturationLuminance(value1 + ((value2 - value1) * h) / 60.0) * 255.0);
			}

			if (h >= 60.0 && h <= 180.0)
			{
				return (byte)(Color.NormalizeHueSaturationLuminance(value2) * 255.0);
			}

			if (h > 180.0 && h < 240.0)
			{
				return (byte)(Color.NormalizeHueSaturationLuminance(value1 + ((value2 - value1) * (240.0 - h)) / 60.0) * 255.0);
			}

			return (byte)(Color.NormalizeHueSaturationLuminance(value1) * 255.0);
		}

		/// <summary>
		/// Moves value into valid range (between 0 and 360).
		/// </summary>
		/// <param name="value">Value.</param>
		/// <returns>Value moved into valid range.</returns>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private static double MoveHueSaturationLuminanceToValidRange(double value)
		{
			// Repeated steps of 360 map any finite value into [0, 360), so 360 becomes 0 and -120
			// becomes 240. Very large values loop many times.
			while (value < 0.0)
			{
				value += 360.0;
			}

			while (value >= 360.0)
			{
				value -= 360.0;
			}

			return value;
		}

		/// <summary>
		/// Forces a hue/saturation/luminance value to be in a valid [0.0, 1.0] range.
		/// </summary>
		/// <param name="value">Value.</param>
		/// <returns>A hue/saturation/luminance value in a valid [0.0, 1.0] range.</returns>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private static double NormalizeHueSaturationLuminance(double value)
		{
			// Clamps to [0, 1] so that multiplying by 255 always fits in a byte.
			if (value <= 0.0)
			{
				return 0.0;
			}

			if (value >= 1.0)
			{
				return 1.0;
			}

			return value;
		}
	}
}
