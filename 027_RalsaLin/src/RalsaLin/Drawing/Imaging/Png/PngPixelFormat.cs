/*
 * Pairs a PNG color type with a bit depth per sample, and derives the sample count and bits per
 * pixel that the encoder uses for strides and filtering. Equality compares both fields, so formats
 * built by either constructor from the same values are equal.
 */
using System;
using System.Diagnostics;

namespace RalsaLin.Drawing.Imaging.Png
{
    internal readonly struct PngPixelFormat : IEquatable<PngPixelFormat>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly int[] colorCounts = new int[] { 1, 0, 3, 1, 2, 0, 4 }; // Lookup table for ColorType and the number of data values per pixel

        public readonly PngColorType ColorType;

        public readonly int BitDepth;

        public PngPixelFormat(PngColorType colorType, int bitDepth)
        {
            ColorType = colorType;
            BitDepth = bitDepth;
        }

        public PngPixelFormat(int bitDepth, PngColorType colorType)
        {
            ColorType = colorType;
            BitDepth = bitDepth;
        }

        public int Colors
        {
            get { return colorCounts[(int)ColorType]; }
        }

        // eg. 16-bit RGB is made up of 3 samples, each 16 bits big. Colors = 3, BitDepth = 16, BitsPerPixel = 48
        public int BitsPerPixel
        {
            get { return Colors * BitDepth; }
        }

        /// <summary>
        /// Both this flag and HasAlpha test one bit of the color type instead of comparing whole
        /// values, so every type that contains that bit matches.
        /// </summary>
        public bool IsPalettized
        {
            get { return (ColorType & PngColorType.PaletteUsed) != 0; }
        }

        public bool HasAlpha
        {
            get { return (ColorType & PngColorType.GreyscaleWithAlpha) != 0; }
        }

        public override bool Equals(object obj)
        {
            if (obj is not PngPixelFormat)
            {
                return false;
            }

            var other = (PngPixelFormat)obj;

            return this.Equals(other);
        }

        public bool Equals(PngPixelFormat other)
        {
            return ColorType == other.ColorType && BitDepth == other.BitDepth;
        }

        public override int GetHashCode()
        {
            // XOR of the two hashes keeps equal formats on equal hash codes.
            return ColorType.GetHashCode() ^ BitDepth.GetHashCode();
        }

        public override string ToString()
        {
            return ColorType.ToString() + " " + BitDepth.ToString();
        }

        public static bool operator ==(PngPixelFormat x, PngPixelFormat y)
        {
            return x.ColorType == y.ColorType && x.BitDepth == y.BitDepth;
        }

        public static bool operator !=(PngPixelFormat x, PngPixelFormat y)
        {
            return x.ColorType != y.ColorType || x.BitDepth != y.BitDepth;
        }
    }
}
