/*
 * A cursor over a 4-bit-per-pixel buffer, two pixels per byte with the first in the high nibble.
 * bitOffset alternates between 4 and 0 and moves to the next byte after 0.
 */
using System.Globalization;

namespace RalsaLin.Drawing.Imaging.Pixels;

internal struct Pixel4 : ISmallPixel
{
    readonly byte[] bytes;
    int offset;
    int bitOffset;

    internal Pixel4(byte[] bytes, int offset = 0, int bitOffset = 4)
    {
        this.bytes = bytes;
        this.offset = offset;
        this.bitOffset = bitOffset;
    }

    public int Channel
    {
        get
        {
            return (bytes[offset] >> bitOffset) & 0x0f;
        }
        set
        {
            // The nibble is cleared and the shifted value ORed in. For example, writing 10 at bit
            // 4 of byte 0x05 gives 0xA5.
            int mask = 0x0f << bitOffset;
            int v = bytes[offset] & ~mask;
            if (value != 0)
            {
                v |= value << bitOffset;
            }
            bytes[offset] = (byte)v;
        }
    }

    public void Pad(int value = 0)
    {
        // Writes value into the low nibble when a byte is half filled, then lands on the next
        // byte. At bit 4 nothing is written.
        for (; bitOffset != 4; MoveNext())
        {
            Channel = value;
        }
    }

    public void MoveNext()
    {
        if (bitOffset == 0)
        {
            offset++;
            bitOffset = 4;
            return;
        }
        bitOffset -= 4;
    }

    public void MovePrevious()
    {
        if (bitOffset == 4)
        {
            offset--;
            bitOffset = 0;
            return;
        }
        bitOffset += 4;
    }

    public void MovePad()
    {
        if (bitOffset != 4)
        {
            offset++;
            bitOffset = 4;
        }
    }

    public override string ToString()
    {
        return string.Format(CultureInfo.InvariantCulture, "({0}) (0b{1})", Channel, PixelFormatter.ToBinString(Channel, 4));
    }
}
