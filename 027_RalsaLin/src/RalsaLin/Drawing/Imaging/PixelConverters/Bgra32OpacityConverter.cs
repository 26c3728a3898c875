/*
 * Scales only the alpha byte of each Bgra32 pixel by a fixed opacity, in place.
 */
namespace RalsaLin.Drawing.Imaging.PixelConverters;

internal sealed class Bgra32OpacityConverter : BitmapPixelFormatConverter
{
    readonly double opacity;

    public override BitmapPixelFormat ResultBitmapPixelFormat
    {
        get
        {
            return BitmapPixelFormat.Bgra32;
        }
    }

    public Bgra32OpacityConverter(double opacity)
    {
        this.opacity = opacity;
    }

    protected override int BitsPerPixel
    {
        get
        {
            return 32;
        }
    }

    public override void Convert(byte[] p, int offset, int width, int height)
    {
        // Starting 3 bytes in puts the cursor on the first alpha byte. With opacity 0.5, an alpha
        // of 255 gives 127.5 + 0.5, which truncates to 128.
        offset += 3;
        int i = 0;
        for (int length = width * height; i < length; i++)
        {
            p[offset] = (byte)Int32Interval.Byte.Coerce((int)(p[offset] * opacity + 0.5));
            offset += 4;
        }
    }
}
