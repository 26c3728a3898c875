/*
 * Immutable two-dimensional coordinate whose equality uses DoubleComparer's tolerance instead of
 * exact comparison.
 */
using System;
using System.Globalization;

namespace External.Fixed
{
    using System.Diagnostics;
    using External.Fixed.StructureRecognition;

    /// <summary>
    /// Represents a coordinate in a two dimensional coordinate system.
    /// </summary>
    struct Point : IEquatable<Point>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly double x;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly double y;
    
        /// <summary>
        /// Initializes a new instance of the Point structure.
        /// </summary>
        public Point(double x, double y)
        {
            this.x = x;
            this.y = y;
        }
    
        /// <summary>
        /// Gets X.
        /// </summary>
        public double X
        {
            get
            {
                return this.x;
            }
        }

        /// <summary>
        /// Gets Y.
        /// </summary>
        public double Y
        {
            get
            {
                return this.y;
            }
        }

        public bool Equals(Point other)
        {
            // Each axis is compared relative to the smaller magnitude, floored at 1, with
            // tolerance 1E-05: 1.000001 and 1.0 differ by 1E-06 and so are equal.
            return DoubleComparer.Equals(this.X, other.X) && DoubleComparer.Equals(this.Y, other.Y);
        }

        public override bool Equals(object obj)
        {
            // Boxed values of any other type, and null, compare unequal.
            if (obj is Point)
            {
                return this.Equals((Point)obj);
            }
            return false;
        }

        public override int GetHashCode()
        {
            // Combines the exact values of both axes by XOR.
            return this.X.GetHashCode() ^ this.Y.GetHashCode();
        }

        public override string ToString()
        {
            // Always two decimals with invariant formatting: (1.234, 5) becomes "1.23, 5.00".
            return this.X.ToString("0.00", CultureInfo.InvariantCulture) + ", " + this.Y.ToString("0.00", CultureInfo.InvariantCulture);
        }
    }
}
