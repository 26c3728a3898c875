/*
 * Views the two bytes at offset as a little-endian 16-bit pixel, split into fields of 5, 5, 5 and
 * 1 bits from the least significant bit upward. MoveNext steps 2 bytes to the next pixel.
 */
using System.Globalization;

namespace RalsaLin.Drawing.Imaging.Pixels;

internal struct Pixel5551
{
    readonly byte[] bytes;
    int offset;

    internal Pixel5551(byte[] bytes, int offset)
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

    /// <summary>
    /// Channel1 straddles both bytes (bits 5–7 of the first, bits 0–1 of the second), so it is read
    /// and written through the whole 16-bit word; 0xfc1f clears bits 5–9. Bytes 0xE0, 0x03 give 31.
    /// </summary>
    public int Channel1
    {
        get
        {
            return (GetUInt16(0) >> 5) & 0x1f;
        }
        set
        {
            SetUInt16(0, GetUInt16(0) & 0xfc1f | (value << 5));
        }
    }

    public int Channel2
    {
        get
        {
            return (this[1] >> 2) & 0x1f;
        }
        set
        {
            // The mask 0x83 keeps Channel3 in bit 7 and Channel1's top two bits in bits 0–1 while
            // Channel2 is rewritten.
            this[1] = (byte)(this[1] & 0x83 | (value << 2));
        }
    }

    public int Channel3
    {
        get
        {
            return (this[1] >> 7) & 0x01;
        }
        set
        {
            this[1] = (byte)(this[1] & 0x7f | (value << 7));
        }
    }

    public void MoveNext()
    {
        offset += 2;
    }

    public override string ToString()
    {
        return string.Format(CultureInfo.InvariantCulture, "({0}, {1}, {2}, {3}) (0b{4}, 0b{5}, 0b{6}, 0b{7})", Channel0, Channel1, Channel2, Channel3, PixelFormatter.ToBinString(Channel0, 5), PixelFormatter.ToBinString(Channel1, 5), PixelFormatter.ToBinString(Channel2, 5), Channel3);
    }
}
