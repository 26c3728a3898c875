/*
 * Bit cursor over packed 1-bit samples in a byte array, most significant bit first: bitOffset 7 is
 * the leftmost pixel of a byte and 0 the rightmost. Channel reads or writes the current bit, and
 * the Move methods step through bits and across bytes.
 */
using System.Globalization;
using System.Windows.Media;

namespace RalsaLin.Drawing.Imaging.Pixels
{
    /// <summary>
    /// Represents a 1-bit pixel.
    /// </summary>
    internal struct Pixel1 : ISmallPixel
    {
        private readonly byte[] bytes;
        private int offset;
        private int bitOffset;

        internal Pixel1(byte[] bytes, int offset = 0, int bitOffset = 7)
        {
            this.bytes = bytes;
            this.offset = offset;
            this.bitOffset = bitOffset;
        }

        public int Channel
        {
            get => (bytes[offset] >> bitOffset) & 1;
            set
            {
                // Only the current bit changes: it is cleared, then set when value is nonzero, so
                // any nonzero value writes 1.
                var a = 1 << bitOffset;
                var b = bytes[offset] & ~a;
                if (value != 0)
                    b |= a;
                bytes[offset] = (byte)b;
            }
        }

        public void Pad(int value = 0)
        {
            // Writes value into each remaining bit of the current byte and leaves the cursor at
            // bit 7 of the next byte; at bit 7 it does nothing.
            while (bitOffset != 7)
            {
                Channel = value;
                MoveNext();
            }
        }

        public void MoveNext()
        {
            // Past bit 0 the cursor moves to bit 7 of the next byte; for example, (offset 3, bit
            // 0) becomes (4, 7). MovePrevious reverses this.
            if (bitOffset == 0)
            {
                offset++;
                bitOffset = 7;
            }
            else
            {
                bitOffset--;
            }
        }

        public void MovePrevious()
        {
            if (bitOffset == 7)
            {
                offset--;
                bitOffset = 0;
            }
            else
            {
                bitOffset++;
            }
        }

        public void MovePad()
        {
            // Skips to the next byte boundary without writing; a cursor already at bit 7 stays
            // where it is.
            if (bitOffset != 7)
            {
                offset++;
                bitOffset = 7;
            }
        }

        public override string ToString() => string.Format(CultureInfo.InvariantCulture, "({0})", Channel);
    }
}
