/*
 * Views the two bytes at offset as a little-endian 16-bit pixel, with fields of 5, 6 and 5 bits
 * from the least significant bit upward. MoveNext steps 2 bytes.
 */
using System.Globalization;

namespace RalsaLin.Drawing.Imaging.Pixels;

internal struct Pixel565
{
    readonly byte[] bytes;
    int offset;

    internal Pixel565(byte[] bytes, int offset)
    {
        this.bytes = bytes;
        this.offset = offset;
    }

    public byte this[int index]
    {
        get
        {
            return bytes[offset + index];
        }
        set
        {
            bytes[offset + index] = value;
        }
    }

    private int GetUInt16(int index)
    {
        return (this[index + 1] << 8) | this[index];
    }

    private void SetUInt16(int index, int value)
    {
        this[index] = (byte)value;
        this[index + 1] = (byte)(value >> 8);
    }

    public int Channel0
    {
        get
        {
            return this[0] & 0x1f;
        }
        set
        {
            this[0] = (byte)(this[0] & 0xe0 | value);
        }
    }

    public int Channel1
    {
        get
        {
            return (GetUInt16(0) >> 5) & 0x3f;
        }
        set
        {
            // Channel1 is 6 bits spread across both bytes, so 0xf81f clears bits 5–10 of the word
            // before the shifted value is ORed in.
            SetUInt16(0, GetUInt16(0) & 0xf81f | (value << 5));
        }
    }

    public int Channel2
    {
        get
        {
            return (this[1] >> 3) & 0x1f;
        }
        set
        {
            // The mask 0x07 keeps Channel1's top three bits in the second byte. Bytes 0x00, 0xF8
            // give a Channel2 of 31.
            this[1] = (byte)(this[1] & 0x07 | (value << 3));
        }
    }

    public void MoveNext()
    {
        offset += 2;
    }

    public override string ToString()
    {
        return string.Format(CultureInfo.InvariantCulture, "({0}, {1}, {2}) (0b{3}, 0b{4}, 0b{5})", Channel0, Channel1, Channel2, PixelFormatter.ToBinString(Channel0, 5), PixelFormatter.ToBinString(Channel1, 6), PixelFormatter.ToBinString(Channel2, 5));
    }
}
