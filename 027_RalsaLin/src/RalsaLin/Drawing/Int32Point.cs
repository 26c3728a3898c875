/*
 * Two mutable integer value types, a point and a size, each with value equality, XOR hashing and
 * provider-aware text output. Because they are structs, setting X or Width on a copy leaves the
 * original unchanged.
 */
using System;
using System.Diagnostics;

namespace RalsaLin.Drawing
{
    internal struct Int32Point : IEquatable<Int32Point>, IFormattable
    {
        public int X { get; set; }

        public int Y { get; set; }

        public Int32Point(int x, int y) { this.X = x; this.Y = y; }
        
        /// <summary>
        /// XOR makes swapped coordinates collide, so (3, 5) and (5, 3) both hash to 6, and every
        /// point with X equal to Y hashes to 0.
        /// </summary>
        public override int GetHashCode() => this.X ^ this.Y;

        public bool Equals(Int32Point other) => this.X == other.X && this.Y == other.Y;

        public override bool Equals(object obj) => obj is Int32Point point && this.Equals(point);

        public override string ToString() => this.ToString(null, null);

        /// <summary>
        /// The separator comes from Util.GetNumericListSeparator for the given provider and is
        /// followed by a space, giving '(3, 5)' when that separator is a comma.
        /// </summary>
        public string ToString(string format, IFormatProvider formatProvider) => "(" + this.X.ToString(format, formatProvider) + Util.GetNumericListSeparator(formatProvider) + " " + this.Y.ToString(format, formatProvider) + ")";

        public static bool operator ==(Int32Point point1, Int32Point point2) => point1.X == point2.X && point1.Y == point2.Y;

        public static bool operator !=(Int32Point point1, Int32Point point2) => !(point1 == point2);
    }

    internal struct Int32Size : IEquatable<Int32Size>, IFormattable
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int width;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int height;

        /// <summary>
        /// There is no range check: negative widths and heights are stored as given.
        /// </summary>
        public Int32Size(int width, int height) { this.width = width; this.height = height; }

        public int Width { get => this.width; set => this.width = value; }

        public int Height { get => this.height; set => this.height = value; }

        public override int GetHashCode() => this.width ^ this.height;

        public bool Equals(Int32Size other) => this.width == other.width && this.height == other.height;

        public override bool Equals(object obj) => obj is Int32Size size && this.Equals(size);

        public override string ToString() => this.ToString(null, null);

        /// <summary>
        /// Prints as '{Width=3, Height=5}'; the provider affects only the numbers.
        /// </summary>
        public string ToString(string format, IFormatProvider formatProvider) => "{Width=" + this.width.ToString(format, formatProvider) + ", Height=" + this.height.ToString(format, formatProvider) + "}";

        public static bool operator ==(Int32Size size1, Int32Size size2) => size1.width == size2.width && size1.height == size2.height;

        public static bool operator !=(Int32Size size1, Int32Size size2) => !(size1 == size2);
    }
}
