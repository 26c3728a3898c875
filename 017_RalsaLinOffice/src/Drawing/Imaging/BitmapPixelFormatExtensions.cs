/*
 * Unpacks a BitmapPixelFormat value, read as packed bytes: the low byte holds bits per pixel, the
 * second byte holds the color space plus one, and the third byte holds option flags. The stride
 * helpers build on bits per pixel.
 */
namespace RalsaLin.Office.Drawing.Imaging;

internal static class BitmapPixelFormatExtensions
{
    public static int GetBitsPerPixel(this BitmapPixelFormat pixelFormat)
    {
        return (int)pixelFormat & 0xFF;
    }

    public static ColorSpaceType GetColorSpaceType(this BitmapPixelFormat pixelFormat)
    {
        // The stored byte is offset by one, so a stored 1 maps to enum value 0.
        return (ColorSpaceType)(((int)pixelFormat >> 8 & 0xFF) - 1);
    }

    public static ColorSpaceType GetUnderlyingColorSpaceType(this BitmapPixelFormat pixelFormat)
    {
        var type = pixelFormat.GetColorSpaceType();
        // Indexed formats report RGB here because their palette entries are RGB colors.
        if (type == ColorSpaceType.Indexed)
        {
            return ColorSpaceType.Rgb;
        }

        return type;
    }

    public static bool IsPalettized(this BitmapPixelFormat pixelFormat)
    {
        return (pixelFormat.GetOptions() & BitmapPixelFormatOptions.Palettized) != BitmapPixelFormatOptions.None;
    }

    public static bool HasAlpha(this BitmapPixelFormat pixelFormat)
    {
        return (pixelFormat.GetOptions() & BitmapPixelFormatOptions.HasAlpha) != BitmapPixelFormatOptions.None;
    }

    public static bool Has16BitChannels(this BitmapPixelFormat pixelFormat)
    {
        return (pixelFormat.GetOptions() & BitmapPixelFormatOptions.Has16BitChannels) != BitmapPixelFormatOptions.None;
    }

    public static int GetStride(int bitsPerPixel, int width)
    {
        // Rounds bits up to whole bytes with no row padding. For example, 1 bpp at width 10 gives
        // (10+7)/8 = 2 bytes, and 24 bpp at width 3 gives 79/8 = 9 bytes.
        return (bitsPerPixel * width + 7) / 8;
    }

    public static int GetStride(this BitmapPixelFormat pixelFormat, int width)
    {
        return GetStride(pixelFormat.GetBitsPerPixel(), width);
    }

    private static BitmapPixelFormatOptions GetOptions(this BitmapPixelFormat pixelFormat)
    {
        return (BitmapPixelFormatOptions)((int)pixelFormat >> 16 & 0xFF);
    }
}
