/*
 * Two cursors over 4-byte samples in a byte array: one reads the bytes as a big-endian 32-bit
 * integer, the other as little-endian, and both can write back through Channel. MoveNext and
 * MovePrevious only shift the offset by 4, so a range error shows up only when Channel is
 * accessed. For the hex bytes 12 34 56 78, Pixel32BE yields 0x12345678 and Pixel32LE yields
 * 0x78563412.
 */
using System.Globalization;
using System.Windows.Media;

namespace RalsaLin.Drawing.Imaging.Pixels
{
    /// <summary>
    /// Represents a 32-bit pixel.
    /// </summary>
    internal struct Pixel32BE : IPixel
    {
        private readonly byte[] bytes;
        private int offset;

        internal Pixel32BE(byte[] bytes, int offset = 0)
        {
            this.bytes = bytes;
            this.offset = offset;
        }

        public int Channel
        {
            // The first byte lands in bits 24–31, so a first byte of 0x80 or more gives a negative
            // int.
            get => (bytes[offset] << 24) | (bytes[offset + 1] << 16) | (bytes[offset + 2] << 8) | bytes[offset + 3]; // The first byte is the high-order byte (most significant byte).
            set
            {
                // Writing is the exact inverse of reading, so any int, negatives included,
                // round-trips.
                bytes[offset] = (byte)(value >> 24); // High bits. Big-Endian.
                bytes[offset + 1] = (byte)(value >> 16);
                bytes[offset + 2] = (byte)(value >> 8);
                bytes[offset + 3] = (byte)value; // Low bits.
            }
        }

        /// <summary>
        /// Moves by one whole sample; MovePrevious mirrors it.
        /// </summary>
        public void MoveNext() => offset += 4;

        public void MovePrevious() => offset -= 4;

        /// <summary>
        /// The binary text lists the bytes from offset + 3 down to offset, separated by
        /// underscores.
        /// </summary>
        public override string ToString() => string.Format(CultureInfo.InvariantCulture, "({0}) (0b{1})", Channel, PixelFormatter.ToBinString(bytes[offset + 3], 8) + "_" + PixelFormatter.ToBinString(bytes[offset + 2], 8) + "_" + PixelFormatter.ToBinString(bytes[offset + 1], 8) + "_" + PixelFormatter.ToBinString(bytes[offset], 8));
    }

    /// <summary>
    /// Represents a 32-bit pixel.
    /// </summary>
    internal struct Pixel32LE : IPixel
    {
        private readonly byte[] bytes;
        private int offset;

        internal Pixel32LE(byte[] bytes, int offset = 0)
        {
            this.bytes = bytes;
            this.offset = offset;
        }

        public int Channel
        {
            // The byte at offset + 3 lands in bits 24–31, so a value of 0x80 or more there makes
            // the result negative.
            get => (bytes[offset + 3] << 24) | (bytes[offset + 2] << 16) | (bytes[offset + 1] << 8) | bytes[offset]; // The first byte is the low-order byte (least significant byte).
            set
            {
                bytes[offset + 3] = (byte)(value >> 24); // High bits.
                bytes[offset + 2] = (byte)(value >> 16);
                bytes[offset + 1] = (byte)(value >> 8);
                bytes[offset] = (byte)value; // Low bits. Little-Endian.
            }
        }

        public void MoveNext() => offset += 4;

        public void MovePrevious() => offset -= 4;

        /// <summary>
        /// Same byte order in the binary text as Pixel32BE, last byte first, which here is the most
        /// significant byte.
        /// </summary>
        public override string ToString() => string.Format(CultureInfo.InvariantCulture, "({0}) (0b{1})", Channel, PixelFormatter.ToBinString(bytes[offset + 3], 8) + "_" + PixelFormatter.ToBinString(bytes[offset + 2], 8) + "_" + PixelFormatter.ToBinString(bytes[offset + 1], 8) + "_" + PixelFormatter.ToBinString(bytes[offset], 8));
    }
}
