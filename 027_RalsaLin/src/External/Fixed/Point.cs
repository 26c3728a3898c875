using System;
using System.Diagnostics;
using System.Globalization;

namespace External.Fixed
{
    /// <summary>
    /// Immutable 2D point with exact value equality on both coordinates. It has a hash consistent
    /// with that equality and an invariant-culture text form.
    /// </summary>
    internal struct Point : IEquatable<Point>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public const double WpfScale = 96.0 / 72.0;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly double x;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly double y;

        public Point(double x, double y)
        {
            this.x = x;
            this.y = y;
        }

        public double X
        {
            get { return this.x; }
        }

        public double Y
        {
            get { return this.y; }
        }

        public bool Equals(Point other)
        {
            // The comparison is exact, with no tolerance. Points that differ by rounding are
            // unequal here, unlike values compared with DoubleComparer.
            return this.x == other.x && this.y == other.y;
        }

        public override bool Equals(object obj)
        {
            if (!(obj is Point))
            {
                return false;
            }

            return Equals((Point)obj);
        }

        public override int GetHashCode()
        {
            // Mixes both coordinates with multipliers 17 and 31, so swapping x and y usually
            // changes the hash.
            return (17 * 31 + this.x.GetHashCode()) * 31 + this.y.GetHashCode();
        }

        public override string ToString()
        {
            // G5 keeps five significant digits, so (1.23456, 2) prints as "(1.2346, 2)".
            return string.Format(CultureInfo.InvariantCulture, "({0:G5}, {1:G5})", this.x, this.y);
        }
    }
}
