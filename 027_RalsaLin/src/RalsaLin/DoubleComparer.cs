/*
 * Equality comparer that treats two doubles as equal when they round to the same value at a fixed
 * number of decimal digits.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin
{
    internal class DoubleComparer : System.Collections.Generic.IEqualityComparer<double>
    {
        private readonly int digits;

        public DoubleComparer(int digits)
            => this.digits = digits;

        /// <summary>
        /// Math.Round rounds midpoints to even by default, so with digits 1, 0.25 becomes 0.2 and
        /// 0.75 becomes 0.8.
        /// </summary>
        internal double Round(double value)
            => Math.Round(value, digits);

        [SuppressMessage("恐らく見つからないSuppressMessage", "0619")]
        public bool Equals(double x, double y) => Round(x) == Round(y);

        /// <summary>
        /// Hashing the rounded value keeps any two values that Equals accepts in the same bucket.
        /// </summary>
        [SuppressMessage("恐らく見つからないSuppressMessage", "0619")]
        public int GetHashCode(double obj) => Round(obj).GetHashCode();
    }
}
