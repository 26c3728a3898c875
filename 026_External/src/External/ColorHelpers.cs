using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Drawing;

namespace External
{
	/// <summary>
	/// Provides helper methods for <see cref="Color"/> or ARGB (alpha, red, green, blue) values.
	/// </summary>
	/// <preliminary/>
	internal static class ColorHelpers
	{
		/// <summary>
		/// Converts the specified red, green, and blue (RGB) color componen of a <see cref="Color"/> into an ARGB (alpha, red, green, and blue) value.
		/// </summary>
		/// <returns>The generated ARGB value.</returns>
		public static int ToArgb(int r, int g, int b)
		{
			// Alpha is always 255. Color.FromArgb throws ArgumentException for a component outside
			// 0..255.
			return Color.FromArgb(r, g, b).ToArgb();
		}

		/// <summary>
		/// Converts the specified red, green, and blue (RGB) color componen of a <see cref="Color"/> into an ARGB (alpha, red, green, and blue) value.
		/// </summary>
		/// <returns>The generated ARGB value.</returns>
		public static int ToArgb(int a, int r, int g, int b)
		{
			return Color.FromArgb(a, r, g, b).ToArgb();
		}

		static int ToA(int argb)
		{
			return Color.FromArgb(argb).A;
		}

		/// <summary>
		/// Gets the red color component value from ARGB (alpha, red, green, and blue) value.
		/// </summary>
		/// <returns>The R color component value of the <paramref name="argb"/>.</returns>
		public static int ToR(int argb)
		{
			// Expects a value whose alpha byte is nonzero.
			Debug.Assert((argb & ~0x00FFFFFF) != 0);
			return Color.FromArgb(argb).R;
		}

		/// <summary>
		/// Gets the green color component value from ARGB (alpha, red, green, and blue) value.
		/// </summary>
		/// <returns>The G color component value of the <paramref name="argb"/>.</returns>
		public static int ToG(int argb)
		{
			return Color.FromArgb(argb).G;
		}

		/// <summary>
		/// Gets the blue color component value from ARGB (alpha, red, green, and blue) value.
		/// </summary>
		/// <returns>The B color component value of the <paramref name="argb"/>.</returns>
		public static int ToB(int argb)
		{
			return Color.FromArgb(argb).B;
		}

		static void FromArgb(int argb, out int a, out int r, out int g, out int b)
		{
			var c = Color.FromArgb(argb);
			a = c.A;
			r = c.R;
			g = c.G;
			b = c.B;
		}

		/// <summary>
		/// Gets the red, green, and blue (RGB) components from ARGB (alpha, red, green, and blue) value.
		/// </summary>
		public static void FromArgb(int argb, out int r, out int g, out int b)
		{
			var c = Color.FromArgb(argb);
			r = c.R;
			g = c.G;
			b = c.B;
		}

		/// <summary>
		/// Makes a color with specified hue.
		/// </summary>
		/// <param name="argb">The value to tint</param>
		/// <param name="tint">The hue of color [-1.0, 1.0]</param>
		/// <returns>The tinted color.</returns>
		public static int Tint(int argb, double tint)
		{
			// Expects an RGB value with the alpha byte cleared. The result gets alpha 255 from
			// ToArgb.
			Debug.Assert((argb & ~0x00FFFFFF) == 0);

			int r, g, b;
			FromArgb(argb, out r, out g, out b);
			Tint(ref r, ref g, ref b, tint);
			return ToArgb(r, g, b);
		}

		static void Tint(ref int r, ref int g, ref int b, double tint)
		{
			// A tint of zero returns the input unchanged, without a round trip through HLS.
			Debug.Assert(tint >= -1.0 && tint <= 1.0);

			// Tint is only defined for -1.0 <= input <= 1.0
			if (tint == 0.0)
				return;

			double h, l, s;

			// First convert RGB to Hls
			//
			RgbToHls(r, g, b, out h, out l, out s);

			// calculate tinted luminance
			//
			if (tint < 0.0)
			{
				// tint the luminance less
				l = l * (1.0 + tint);
			}
			else
			{
				// Lightness here is on a 0..240 scale; a positive tint moves it that fraction of the
				// way toward 240 for every colour, dark ones included, and never past 240.
				l = l * (1.0 - tint) + (240.0 * tint);
			}

			// Now convert the result of the Tint and Luminance calculation
			// back to Rgb
			//
			HlsToRgb(h, l, s, out r, out g, out b);
		}

		/// <summary>
		/// Produces hue, lightness and saturation on a 0..240 scale. For example, r=255, g=0, b=0
		/// gives h=0, l=120, s=240.
		/// </summary>
		static void RgbToHls(int r, int g, int b, out double h, out double l, out double s)
		{
			var maxRGB = Math.Max(r, Math.Max(g, b));
			var minRGB = Math.Min(r, Math.Min(g, b));

			// calculate lightness
			l = ((maxRGB + minRGB) * (240.0 / 2.0)) / 255;

			s = maxRGB == minRGB ? 0.0 : l <= 120.0
				? ((maxRGB - minRGB) * 240.0) / (maxRGB + minRGB)
				: ((maxRGB - minRGB) * 240.0) / (2 * 255 - maxRGB - minRGB);

			// For greys, hue is fixed at 160, since any hue gives the same colour.
			if (maxRGB == minRGB) // there is no color => h is undefined
				h = 160.0;
			else if (maxRGB == r)
			{
				// A hue that would come out negative is wrapped by adding 240.
				h = (g >= b)
					? ((240.0 * (g - b)) / 6 / (maxRGB - minRGB))
					: ((240.0 * (g - b)) / 6 / (maxRGB - minRGB) + 240);
			}
			else if (maxRGB == g)
				h = (240.0 * (b - r)) / 6 / (maxRGB - minRGB) + (240.0 / 3);
			else // maxRGB == b
				h = (240.0 * (r - g)) / 6 / (maxRGB - minRGB) + (240.0 * 2 / 3);
		}

		/// <summary>
		/// Same as the integer overload but takes components already scaled to 0..1, so there is no
		/// division by 255.
		/// </summary>
		static void RgbToHls(double r, double g, double b, out double h, out double l, out double s)
		{
			var maxRGB = Math.Max(r, Math.Max(g, b));
			var minRGB = Math.Min(r, Math.Min(g, b));

			// calculate lightness
			l = ((maxRGB + minRGB) * (240.0 / 2.0));

			s = maxRGB == minRGB ? 0.0 : l <= 120.0
				? ((maxRGB - minRGB) * 240.0) / (maxRGB + minRGB)
				: ((maxRGB - minRGB) * 240.0) / (2.0 - maxRGB - minRGB);

			if (maxRGB == minRGB) // there is no color => h is undefined
				h = 160.0;
			else if (maxRGB == r)
			{
				h = (g >= b)
					? ((240.0 * (g - b)) / 6 / (maxRGB - minRGB))
					: ((240.0 * (g - b)) / 6 / (maxRGB - minRGB) + 240);
			}
			else if (maxRGB == g)
				h = (240.0 * (b - r)) / 6 / (maxRGB - minRGB) + (240.0 / 3);
			else // maxRGB == b
				h = (240.0 * (r - g)) / 6 / (maxRGB - minRGB) + (240.0 * 2 / 3);
		}

		static void HlsToRgb(double h, double l, double s, out double r, out double g, out double b)
		{
			double temp;
			// For l=120 and s=240, temp2 is 240 and temp1 is 0, which gives a fully saturated
			// colour.
			double temp2 = l <= 120 ? l * (1.0 + s / 240) : l + s - l * s / 240;
			var temp1 = 2 * l - temp2;

			// get R
			temp = (h + 240.0 / 3) % 240.0;
			r = temp < 40 ? temp1 + (temp2 - temp1) * temp / 40 : temp < 120 ? temp2 : temp < 160 ? temp1 + (temp2 - temp1) * (160 - temp) / 40 : temp1;

			// get G
			temp = h;
			g = temp < 40 ? temp1 + (temp2 - temp1) * temp / 40 : temp < 120 ? temp2 : temp < 160 ? temp1 + (temp2 - temp1) * (160 - temp) / 40 : temp1;

			// get B
			temp = (h + 240.0 * 2 / 3) % 240.0;
			b = temp < 40 ? temp1 + (temp2 - temp1) * temp / 40 : temp < 120 ? temp2 : temp < 160 ? temp1 + (temp2 - temp1) * (160 - temp) / 40 : temp1;
		}

		static void HlsToRgb(double h, double l, double s, out int r, out int g, out int b)
		{
			double ri, gi, bi;
			HlsToRgb(h, l, s, out ri, out gi, out bi);
			// Scales 0..240 back to 0..255 and truncates. It does not clamp, so an out-of-range
			// lightness can give components that ToArgb rejects.
			r = (int)(ri * 255 / 240);
			g = (int)(gi * 255 / 240);
			b = (int)(bi * 255 / 240);
		}

		/// <summary>
		/// Converts scRGB color value to sRGB.
		/// </summary>
		public static int ScRgbTosRgb(double val)
		{
			const double Gamma = 1 / 2.4;

			double ret;
			if (val <= 0.0031308)
				ret = val * 12.92;
			else
				// pow(val, 1/2.4)
				ret = 1.055 * Math.Pow(val, Gamma) - 0.055;
			// Scales by 256 and clamps, so a value of 1.0 still maps to 255 and negative inputs
			// map to 0.
			return Math.Min(Math.Max((int)(ret * 256), 0), 255);
		}
	}
}
