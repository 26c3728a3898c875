/*
 * A cursor over a 2-bit-per-pixel buffer, four pixels per byte with the first in the top two bits.
 * bitOffset walks 6, 4, 2, 0 and then wraps to bit 6 of the next byte.
 */
using System.Globalization;

namespace RalsaLin.Drawing.Imaging.Pixels;

internal struct Pixel2 : ISmallPixel
{
    readonly byte[] bytes;
    int offset;
    int bitOffset;

    internal Pixel2(byte[] bytes, int offset = 0, int bitOffset = 6)
    {
        this.bytes = bytes;
        this.offset = offset;
        this.bitOffset = bitOffset;
    }

    public int Channel
    {
        get
        {
            return (bytes[offset] >> bitOffset) & 0x03;
        }
        set
        {
            // The two bits are cleared before the new value is ORed in, so writing 0 just leaves
            // the slot cleared.
            int mask = 0x03 << bitOffset;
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
        // Fills the rest of the current byte with value and stops at the start of the next byte.
        // At bit 4 it writes bits 4, 2 and 0; at bit 6 it writes nothing.
        for (; bitOffset != 6; MoveNext())
        {
            Channel = value;
        }
    }

    public void MoveNext()
    {
        if (bitOffset == 0)
        {
            offset++;
            bitOffset = 6;
            return;
        }
        bitOffset -= 2;
    }

    public void MovePrevious()
    {
        if (bitOffset == 6)
        {
            offset--;
            bitOffset = 0;
            return;
        }
        bitOffset += 2;
    }

    /// <summary>
    /// Moves to the start of the next byte without writing, unless the cursor is already at one.
    /// </summary>
    public void MovePad()
    {
        if (bitOffset != 6)
        {
            offset++;
            bitOffset = 6;
        }
    }

    public override string ToString()
    {
        return string.Format(CultureInfo.InvariantCulture, "({0}) (0b{1})", Channel, PixelFormatter.ToBinString(Channel, 2));
    }
}
