/*
 * Cursor over 4-byte single-precision floats in a byte array, advancing one float per MoveNext.
 * Channel reads through BitConverter, which follows the machine's byte order, and writes the raw
 * IEEE bits low byte first, so a write followed by a read returns the same value on little-endian
 * machines.
 */
using System;
using System.Globalization;
using System.Runtime.InteropServices;

namespace RalsaLin.Drawing.Imaging.Pixels
{
    /// <summary>
    /// Represents a 32-bit pixel.
    /// </summary>
    internal struct Pixel32Float
    {
        private readonly byte[] bytes;
        private int offset;

        internal Pixel32Float(byte[] bytes, int offset)
        {
            this.bytes = bytes;
            this.offset = offset;
        }

        public float Channel
        {
            get => BitConverter.ToSingle(bytes, offset);
            set
            {
                // The union reinterprets the float's bits as an int without numeric conversion;
                // for example, 1.0f becomes 0x3F800000.
                var value1 = SingleToInt32Bits(value);
                bytes[offset] = (byte)value1;
                bytes[offset + 1] = (byte)(value1 >> 8);
                bytes[offset + 2] = (byte)(value1 >> 16);
                bytes[offset + 3] = (byte)(value1 >> 24);
            }
        }

        public void MoveNext() => offset += 4;

        public override string ToString() => string.Format(CultureInfo.InvariantCulture, "({0}) (0b{1})", Channel, PixelFormatter.ToBinString(bytes[offset + 3], 8) + "_" + PixelFormatter.ToBinString(bytes[offset + 2], 8) + "_" + PixelFormatter.ToBinString(bytes[offset + 1], 8) + "_" + PixelFormatter.ToBinString(bytes[offset], 8));

        private static int SingleToInt32Bits(float value)
        {
            var union = new SingleInt32Union { Single = value };
            return union.Int32;
        }

        /// <summary>
        /// Both fields share offset 0, so writing Single and reading Int32 yields the same four
        /// bytes viewed as an integer.
        /// </summary>
        [StructLayout(LayoutKind.Explicit)]
        private struct SingleInt32Union
        {
            [FieldOffset(0)]
            public float Single;
            [FieldOffset(0)]
            public int Int32;
        }
    }
}
