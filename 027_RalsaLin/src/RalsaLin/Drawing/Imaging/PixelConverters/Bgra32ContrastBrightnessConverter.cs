/*
 * Adjusts the contrast and brightness of the B, G and R bytes of a Bgra32 buffer in place; alpha
 * bytes are skipped.
 */
namespace RalsaLin.Drawing.Imaging.PixelConverters;

internal sealed class Bgra32ContrastBrightnessConverter : BitmapPixelFormatConverter
{
    readonly double contrast;
    readonly double brightness;

    public override BitmapPixelFormat ResultBitmapPixelFormat
    {
        get
        {
            return BitmapPixelFormat.Bgra32;
        }
    }

    public Bgra32ContrastBrightnessConverter(double contrast, double brightness)
    {
        // Contrast is scaled by 255 into the factor 259(C+255)/(255(259−C)). For contrast 0 the
        // factor is exactly 1, and a brightness of 1 adds 127.5 to each channel.
        contrast *= 255d;
        this.contrast = 259d * (contrast + 255d) / (255d * (259d - contrast));
        this.brightness = brightness / 2d * 255d;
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
        for (int length = width * height; i < length; i++)
        {
            // Brightness is added before the contrast factor stretches the value around 128. With
            // factor 1 and brightness 0, a byte of 200 gives 200.5, which truncates back to 200.
            p[offset + 0] = (byte)Int32Interval.Byte.Coerce((int)(contrast * (p[offset + 0] + brightness - 128d) + 128d + 0.5));
            p[offset + 1] = (byte)Int32Interval.Byte.Coerce((int)(contrast * (p[offset + 1] + brightness - 128d) + 128d + 0.5));
            p[offset + 2] = (byte)Int32Interval.Byte.Coerce((int)(contrast * (p[offset + 2] + brightness - 128d) + 128d + 0.5));
            offset += 4;
        }
    }
}
