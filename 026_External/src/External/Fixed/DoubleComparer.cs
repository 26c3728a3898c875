using System;
using System.Linq;

namespace External.Fixed
{
    /// <summary>
    /// Compares two double values towards an epslion value.
    /// </summary>
    static class DoubleComparer
    {
        /// <summary>
        /// Compares two double values towards the default epslion value.
        /// </summary>
        public static int Compare(double x, double y)
        {
            return DoubleComparer.Compare(x, y, 1E-05);
        }
    
        /// <summary>
        /// Compares two double values towards an epslion value.
        /// </summary>
        public static int Compare(double x, double y, double epsilon)
        {
            if (DoubleComparer.Equals(x, y, epsilon))
            {
                return 0;
            }
            // Only reached when not equal within the tolerance, so <= acts here as strictly less.
            if (x <= y)
            {
                return -1;
            }
            return 1;
        }
    
        /// <summary>
        /// Checks whether two double values are equal towards the default epslion value.
        /// </summary>
        public static bool Equals(double x, double y)
        {
            return DoubleComparer.Equals(x, y, 1E-05);
        }
    
        /// <summary>
        /// Checks whether two double values are equal towards an epslion value.
        /// </summary>
        public static bool Equals(double x, double y, double epsilon)
        {
            // The difference is relative to the smaller magnitude, but never divided by less than
            // 1, so values below 1 are compared absolutely.
            double abs = Math.Abs(x);
            double abs2 = Math.Abs(y);
            double num = Math.Min(abs, abs2);
            if (num < 1)
            {
                num = 1;
            }
            // Example: 1000 and 1000.005 differ by 0.005/1000 = 5e-6, which is under 1E-05, so
            // they are equal.
            if (Math.Abs(y - x) / num >= epsilon)
            {
                return false;
            }
            return true;
        }
    }
}
