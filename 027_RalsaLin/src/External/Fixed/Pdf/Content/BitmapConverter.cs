/*
 * Turns a PDF image XObject, held as a converted Dictionary, into a frozen WPF BitmapSource, or
 * null when it cannot. Convert picks a path by the last filter in the chain. DCTDecode data goes
 * through the WPF decoders. FlateDecode or unfiltered data is read as raw pixels, whose format and
 * palette come from ColorSpace and BitsPerComponent. Every other filter, and any exception on
 * either path, yields null.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.Imaging;

namespace External.Fixed.Pdf.Content
{
	internal static class BitmapConverter
	{
		public static BitmapSource Convert(Dictionary image)
		{
			BitmapSource bitmap = null;

			string filter;

			// Filter may be a single name or an array; the last array entry is the one applied to
			// the stored bytes, e.g. [FlateDecode DCTDecode] gives DCTDecode.
			Array filters = image["Filter"] as Array;
			if (filters != null)
				filter = filters[filters.Count - 1] as string;
			else
				filter = image.GetString("Filter");

			switch (filter)
			{
				// JPEG
				case "DCTDecode":
					bitmap = Decode(image);
					break;

				// PNG
				case "FlateDecode":
				// No Filter at all means the stream already holds raw samples.
				case null:
					bitmap = Create(image);
					break;
			}

			// A frozen bitmap is immutable and can be used from threads other than the one that
			// built it.
			if (bitmap != null && bitmap.CanFreeze)
				bitmap.Freeze();

			return bitmap;
		}

		private static BitmapSource Decode(Dictionary image)
		{
			try
			{
				using (MemoryStream stream = new MemoryStream(image.GetStream()))
				{
					// OnLoad reads all pixels now, so disposing the MemoryStream at the end of the
					// using block leaves the bitmap intact; only the first frame is kept.
					return BitmapDecoder.Create(stream, BitmapCreateOptions.PreservePixelFormat, BitmapCacheOption.OnLoad).Frames[0];
				}
			}
			catch (Exception)
			{
				return null;
			}
		}

		private static BitmapSource Create(Dictionary image)
		{
			try
			{
				PixelFormat pf;
				BitmapPalette bitmapPalette;
				if (GetPixelFormatAndBitmapPalette(image, out pf, out bitmapPalette))
				{
					int width = image.GetInteger("Width");
					int height = image.GetInteger("Height");

					byte[] bytes = image.GetStream();
					// Rows are packed with no padding, so stride is width * bits per pixel / 8:
					// 100 pixels of Rgb24 give 300 bytes, of Indexed8 give 100.
					return BitmapSource.Create(width, height, 96, 96, pf, bitmapPalette, bytes, width * pf.BitsPerPixel / 8);
				}

				return null;
			}
			catch (Exception)
			{
				return null;
			}
		}


		private static bool GetPixelFormatAndBitmapPalette(Dictionary image, out PixelFormat pixelFormat, out BitmapPalette bitmapPalette)
		{
			pixelFormat = new PixelFormat();
			bitmapPalette = null;

			int? bitsPerComponent = image.GetIntegerOrNull("BitsPerComponent");

			// Two kinds of image are accepted: 8-bit DeviceRGB, and 8-bit Indexed over an RGB base
			// (DeviceRGB, or ICCBased with N 3 and a DeviceRGB Alternate). Any other combination,
			// or a missing BitsPerComponent, returns false.
			switch (image["ColorSpace"])
			{
				case "DeviceRGB":
					if (bitsPerComponent == 8)
					{
						pixelFormat = PixelFormats.Rgb24;
						bitmapPalette = null;
						return true;
					}
					break;
				case Array arrayColorSpace:
					if (arrayColorSpace[0] as string == "Indexed" && bitsPerComponent == 8)
					{
						// ignoring alpha component in palette, because used BitmapSource does not have palette with alpha component.

						pixelFormat = PixelFormats.Indexed8;

						switch (arrayColorSpace[1])
						{
							case "DeviceRGB":
								bitmapPalette = GetRGBPalette(arrayColorSpace);
								return true;
							case Array arrayIccBased:
								if (arrayIccBased[0] as string == "ICCBased" && arrayIccBased[1] is Dictionary dictionaryIccBasedProfile && dictionaryIccBasedProfile.GetIntegerOrNull("N") == 3 && dictionaryIccBasedProfile.GetString("Alternate") == "DeviceRGB")
								{
									bitmapPalette = GetRGBPalette(arrayColorSpace);
									return true;
								}
								break;
						}
					}
					break;
			}

			return false;
		}

		private static BitmapPalette GetRGBPalette(Array indexedColorSpaceArray)
		{
			// The lookup table, the fourth array element, must be a stream dictionary; otherwise
			// no palette is built.
			Dictionary paletteStream = indexedColorSpaceArray[3] as Dictionary;
			if (paletteStream == null)
				return null;

			// an indexed colour space has at most 256 entries (hival 0..255)
			int hival = (int)indexedColorSpaceArray[2];
			if (hival < 0 || hival > 255)
				return null;

			// The palette has hival + 1 entries and is filled three lookup bytes at a time until
			// either runs out, e.g. hival 1 reads bytes 0 to 5; entries past the end of short data
			// keep the default Color.
			Color[] colors = new Color[hival + 1];
			byte[] bytes = paletteStream.GetStream();
			for (int i = 0, j = 0; i + 2 < bytes.Length && j < colors.Length; i += 3)
				colors[j++] = Color.FromRgb(bytes[i], bytes[i + 1], bytes[i + 2]);

			return new BitmapPalette(colors);
		}
	}
}
