/*
 * Replaces one exact colour with another across a Bgra32 buffer in place. A pixel changes only
 * when all four bytes, stored B, G, R, A, equal src, and then all four take dest's values.
 */
namespace RalsaLin.Drawing.Imaging.PixelConverters;

internal sealed class Bgra32ColorConverter : BitmapPixelFormatConverter
{
    readonly ColorRgba src;
    readonly ColorRgba dest;

    public override BitmapPixelFormat ResultBitmapPixelFormat
    {
        get
        {
            return BitmapPixelFormat.Bgra32;
        }
    }

    public Bgra32ColorConverter(ColorRgba src, ColorRgba dest)
    {
        this.src = src;
        this.dest = dest;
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
        int i = 0;
        // The loop covers width times height pixels at 4 bytes each, with no step for row padding.
        for (int length = width * height; i < length; i++)
        {
            if (p[offset] == src.B && p[offset + 1] == src.G && p[offset + 2] == src.R && p[offset + 3] == src.A)
            {
                p[offset] = dest.B;
                p[offset + 1] = dest.G;
                p[offset + 2] = dest.R;
                p[offset + 3] = dest.A;
            }
            offset += 4;
        }
    }
}
