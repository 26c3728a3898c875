/*
 * Replaces each 8-bit palette index in place with its value from the alpha table. An index beyond
 * the table, such as 5 with a 2-entry table, becomes 255.
 */
namespace RalsaLin.Drawing.Imaging.PixelConverters;

internal sealed class Indexed8ToA8Converter : BitmapPixelFormatConverter
{
    readonly byte[] alpha;

    protected override int BitsPerPixel
    {
        get
        {
            return 8;
        }
    }

    public Indexed8ToA8Converter(byte[] alpha)
    {
        this.alpha = alpha;
    }

    public override void Convert(byte[] p, int offset, int width, int height)
    {
        int i = 0;
        for (int length = width * height; i < length; i++)
        {
            int paletteIndex = p[offset];
            p[offset] = (paletteIndex < alpha.Length) ? alpha[paletteIndex] : (byte)255;
            offset++;
        }
    }
}
