/*
 * A cursor over an 8-bit-per-pixel buffer, where each byte is one pixel and MoveNext and
 * MovePrevious step one byte.
 */
using System.Globalization;

namespace RalsaLin.Drawing.Imaging.Pixels;

internal struct Pixel8 : IPixel
{
    readonly byte[] bytes;
    int offset;

    internal Pixel8(byte[] bytes, int offset = 0)
    {
        this.bytes = bytes;
        this.offset = offset;
    }

    public byte Channel
    {
        get
        {
            return bytes[offset];
        }
        set
        {
            bytes[offset] = value;
        }
    }

    int IPixel.Channel
    {
        get
        {
            return Channel;
        }
        // The interface setter casts to byte, which keeps only the low 8 bits in an unchecked
        // context; for example, 300 becomes 44.
        set
        {
            Channel = (byte)value;
        }
    }

    public void MoveNext()
    {
        offset++;
    }

    public void MovePrevious()
    {
        offset--;
    }

    public override string ToString()
    {
        return string.Format(CultureInfo.InvariantCulture, "({0}) (0b{1})", Channel, PixelFormatter.ToBinString(Channel, 8));
    }
}
