/*
 * Describes how a library pixel format maps to a native one. Each pair records the format, its
 * native counterpart, the format the data ends up in, and converters for each direction. The list
 * type lets such mappings be written as collection initializers.
 */
using System.Collections.Generic;

namespace RalsaLin.Drawing.Imaging
{
  /// <summary>
  /// The converted format defaults to the pixel format itself when none is given.
  /// </summary>
  internal struct BitmapPixelFormatPair<TNativePixelFormat>
  {
    public BitmapPixelFormat PixelFormat;
    public TNativePixelFormat NativePixelFormat;
    public BitmapPixelFormat ConvertedPixelFormat;
    public BitmapPixelFormatConverter ToNativeConverter;
    public BitmapPixelFormatConverter FromNativeConverter;

    public BitmapPixelFormatPair(BitmapPixelFormat pixelFormat, TNativePixelFormat nativePixelFormat, BitmapPixelFormat? convertedPixelFormat = null, BitmapPixelFormatConverter toNativeConverter = null)
    {
      PixelFormat = pixelFormat;
      NativePixelFormat = nativePixelFormat;
      ConvertedPixelFormat = convertedPixelFormat ?? pixelFormat;
      ToNativeConverter = toNativeConverter;
      // The reverse converter is derived from the forward one, so it stays null whenever no
      // forward converter is given.
      FromNativeConverter = toNativeConverter?.GetCounterpart();
    }
  }

  /// <summary>
  /// The extra Add overloads let a collection initializer take two, three or four values per entry;
  /// all of them end in the four-argument overload, which passes null for any missing converter.
  /// </summary>
  internal class BitmapPixelFormatPairs<TNativePixelFormat> : List<BitmapPixelFormatPair<TNativePixelFormat>>
  {
    public void Add(BitmapPixelFormat bitmapPixelFormat, TNativePixelFormat nativePixelFormat)
    {
      Add(bitmapPixelFormat, nativePixelFormat, bitmapPixelFormat);
    }

    public void Add(BitmapPixelFormat bitmapPixelFormat, TNativePixelFormat nativePixelFormat, BitmapPixelFormat convertedPixelFormat)
    {
      Add(bitmapPixelFormat, nativePixelFormat, convertedPixelFormat, null);
    }

    public void Add(BitmapPixelFormat bitmapPixelFormat, TNativePixelFormat nativePixelFormat, BitmapPixelFormatConverter toNativeConverter)
    {
      Add(bitmapPixelFormat, nativePixelFormat, bitmapPixelFormat, toNativeConverter);
    }

    public void Add(BitmapPixelFormat bitmapPixelFormat, TNativePixelFormat nativePixelFormat, BitmapPixelFormat convertedPixelFormat, BitmapPixelFormatConverter toNativeConverter)
    {
      Add(new BitmapPixelFormatPair<TNativePixelFormat>(bitmapPixelFormat, nativePixelFormat, convertedPixelFormat, toNativeConverter));
    }
  }
}
