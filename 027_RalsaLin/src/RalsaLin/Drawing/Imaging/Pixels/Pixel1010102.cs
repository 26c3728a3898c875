/*
 * Cursor over 4-byte pixels that pack three 10-bit channels and one 2-bit channel into a
 * little-endian 32-bit word: Channel0 in bits 0–9, Channel1 in 10–19, Channel2 in 20–29 and
 * Channel3 in 30–31. Each setter rewrites only the bytes its field touches and keeps the other
 * bits.
 */
using System.Globalization;
using System.Windows.Media;

namespace RalsaLin.Drawing.Imaging.Pixels
{
    /// <summary>
    /// Represents a 32-bit pixel.
    /// </summary>
    internal struct Pixel1010102
    {
        private readonly byte[] bytes;
        private int offset;

        internal Pixel1010102(byte[] bytes, int offset)
        {
            this.bytes = bytes;
            this.offset = offset;
        }

        public byte this[int index]
        {
            get => bytes[offset + index];
            set => bytes[offset + index] = value;
        }

        /// <summary>
        /// Reads two bytes little-endian from index, which lets Channel1 (bytes 1–2) and Channel2
        /// (bytes 2–3) each be extracted with one shift and one mask.
        /// </summary>
        private int GetUInt16(int index) => (this[index + 1] << 8) | this[index];

        private void SetUInt16(int index, int value)
        {
            this[index] = (byte)value;
            this[index + 1] = (byte)(value >> 8);
        }

        public int Channel0
        {
            // The low 8 bits come from byte 0 and the top 2 from the low bits of byte 1; for
            // example, bytes 0xFF and 0x03 give 1023.
            get => ((this[1] & 0b_11) << 8) | this[0];
            set
            {
                this[0] = (byte)value;
                // The setters do not mask value, so it must fit the field's width; higher bits
                // would spill into the neighbouring channel.
                this[1] = (byte)((this[1] & 0b1111_1100) | (value >> 8));
            }
        }

        public int Channel1
        {
            get => (GetUInt16(1) >> 2) & 0b_11_1111_1111;
            set => SetUInt16(1, (GetUInt16(1) & 0b1111_0000_0000_0011) | (value << 2));
        }

        public int Channel2
        {
            get => (GetUInt16(2) >> 4) & 0b_11_1111_1111;
            set => SetUInt16(2, (GetUInt16(2) & 0b1100_0000_0000_1111) | (value << 4));
        }

        public int Channel3
        {
            get => (this[3] >> 6) & 0b_11;
            set => this[3] = (byte)((this[3] & 0b0011_1111) | (value << 6));
        }

        /// <summary>
        /// Each pixel occupies exactly 4 bytes.
        /// </summary>
        public void MoveNext() => offset += 4;

        public override string ToString() => string.Format(CultureInfo.InvariantCulture, "({0}, {1}, {2}, {3}) (0b{4}, 0b{5}, 0b{6}, 0b{7})", Channel0, Channel1, Channel2, Channel3, PixelFormatter.ToBinString(Channel0, 10), PixelFormatter.ToBinString(Channel1, 10), PixelFormatter.ToBinString(Channel2, 10), PixelFormatter.ToBinString(Channel3, 2));
    }
}
