using System.Globalization;
using System.Windows.Media;

namespace RalsaLin.Drawing.Imaging.Pixels
{
    /// <summary>
    /// Represents a 24-bit pixel.
    /// </summary>
    internal struct Pixel24BE : IPixel
    {
        private readonly byte[] bytes;
        private int offset;

        internal Pixel24BE(byte[] bytes, int offset = 0)
        {
            this.bytes = bytes;
            this.offset = offset;
        }

        public int Channel
        {
            // Bytes 0x01 0x02 0x03 read as 0x010203.
            get => (bytes[offset] << 16) | (bytes[offset + 1] << 8) | bytes[offset + 2]; // The first byte is the high-order byte (most significant byte).
            set
            {
                bytes[offset] = (byte)(value >> 16); // High bits. Big-Endian.
                bytes[offset + 1] = (byte)(value >> 8); // Mid bits.
                bytes[offset + 2] = (byte)value; // Low bits.
            }
        }

        public void MoveNext() => offset += 3;

        public void MovePrevious() => offset -= 3;

        /// <summary>
        /// The bits are shown from the last byte to the first, low byte first.
        /// </summary>
        public override string ToString() => string.Format(CultureInfo.InvariantCulture, "({0}) (0b{1})", Channel, PixelFormatter.ToBinString(bytes[offset + 2], 8) + "_" + PixelFormatter.ToBinString(bytes[offset + 1], 8) + "_" + PixelFormatter.ToBinString(bytes[offset], 8));
    }
}
