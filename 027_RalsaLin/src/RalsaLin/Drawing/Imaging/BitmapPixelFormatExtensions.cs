/*
 * Reads the fields packed into a BitmapPixelFormat value, with bits per pixel in the low byte,
 * color space in the second byte and option flags in the third, and works out row sizes in bytes
 * from them.
 */
using System.Drawing.Imaging;

namespace RalsaLin.Drawing.Imaging
{
	internal static class BitmapPixelFormatExtensions
	{
		public static int GetBitsPerPixel(this BitmapPixelFormat pixelFormat)
		{
			return (int)pixelFormat & 0xFF;
		}

		public static ColorSpaceType GetColorSpaceType(this BitmapPixelFormat pixelFormat)
		{
			// The second byte holds the color space plus one, so a 0 there yields
			// (ColorSpaceType)(-1).
			return (ColorSpaceType)(((int)pixelFormat >> 8 & 0xFF) - 1);
		}

		public static ColorSpaceType GetUnderlyingColorSpaceType(this BitmapPixelFormat pixelFormat)
		{
			ColorSpaceType colorSpaceType = pixelFormat.GetColorSpaceType();
			// Indexed is reported as RGB, and every other color space is returned unchanged.
			if(colorSpaceType == ColorSpaceType.Indexed) return ColorSpaceType.Rgb;
			return colorSpaceType;
		}

		public static bool IsPalettized(this BitmapPixelFormat pixelFormat)
		{
			return (pixelFormat.GetOptions() & BitmapPixelFormatOptions.Palettized) != 0;
		}

		public static bool HasAlpha(this BitmapPixelFormat pixelFormat)
		{
			return (pixelFormat.GetOptions() & BitmapPixelFormatOptions.HasAlpha) != 0;
		}

		public static bool Has16BitChannels(this BitmapPixelFormat pixelFormat)
		{
			return (pixelFormat.GetOptions() & BitmapPixelFormatOptions.Has16BitChannels) != 0;
		}

		/// <summary>
		/// Rounds up to whole bytes with no row padding. For example, 1 bpp at width 10 gives (10 +
		/// 7) / 8 = 2.
		/// </summary>
		public static int GetStride(this int bitsPerPixel, int width) { return (bitsPerPixel * width + 7) / 8; }

		public static int GetStride(this BitmapPixelFormat pixelFormat, int width)
		{
			return GetStride(pixelFormat.GetBitsPerPixel(), width);
		}

		private static BitmapPixelFormatOptions GetOptions(this BitmapPixelFormat pixelFormat)
		{
			// Bits 16 to 23 hold flags, which IsPalettized, HasAlpha and Has16BitChannels test.
			return (BitmapPixelFormatOptions)((int)pixelFormat >> 16 & 0xFF);
		}
	}
}
