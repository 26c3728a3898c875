using System.Globalization;
using System.Windows.Media;

namespace RalsaLin.Drawing.Imaging.Pixels
{
    /// <summary>
    /// Represents a 16-bit pixel.
    /// </summary>
    internal struct Pixel16BE : IPixel
    {
        /// <summary>
        /// Bytes 0x12 0x34 read as 0x1234; the high byte comes first.
        /// </summary>
        private readonly byte[] bytes;
        private int offset;

        internal Pixel16BE(byte[] bytes, int offset = 0)
        {
            this.bytes = bytes;
            this.offset = offset;
        }

        public int Channel
        {
            get => (bytes[offset] << 8) | bytes[offset + 1]; // The first byte is the high-order byte (most significant byte).
            set
            {
                // Bits above 16 in the value are dropped.
                bytes[offset] = (byte)(value >> 8); // High bits. Big-Endian.
                bytes[offset + 1] = (byte)value; // Low bits.
            }
        }

        public void MoveNext() => offset += 2;

        public void MovePrevious() => offset -= 2;

        /// <summary>
        /// Bits are shown low byte first.
        /// </summary>
        public override string ToString() => string.Format(CultureInfo.InvariantCulture, "({0}) (0b{1})", Channel, PixelFormatter.ToBinString(bytes[offset + 1], 8) + "_" + PixelFormatter.ToBinString(bytes[offset], 8));
    }

    /// <summary>
    /// Represents a 16-bit pixel.
    /// </summary>
    internal struct Pixel16LE : IPixel
    {
        /// <summary>
        /// Bytes 0x12 0x34 read as 0x3412; the low byte comes first.
        /// </summary>
        private readonly byte[] bytes;
        private int offset;

        internal Pixel16LE(byte[] bytes, int offset = 0)
        {
            this.bytes = bytes;
            this.offset = offset;
        }

        public int Channel
        {
            get => (bytes[offset + 1] << 8) | bytes[offset]; // The first byte is the low-order byte (least significant byte).
            set
            {
                // Bits above 16 in the value are dropped.
                bytes[offset] = (byte)value; // Low bits. Little-Endian.
                bytes[offset + 1] = (byte)(value >> 8); // High bits.
            }
        }

        public void MoveNext() => offset += 2;

        public void MovePrevious() => offset -= 2;

        public override string ToString() => string.Format(CultureInfo.InvariantCulture, "({0}) (0b{1})", Channel, PixelFormatter.ToBinString(bytes[offset + 1], 8) + "_" + PixelFormatter.ToBinString(bytes[offset], 8));
    }
}
