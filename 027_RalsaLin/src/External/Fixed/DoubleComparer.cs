/*
 * Compares doubles with a tolerance: values whose difference lies within epsilon count as equal.
 * Callers can use the class default epsilon or pass their own.
 */
namespace External.Fixed
{
    internal static class DoubleComparer
    {
        private const double epsilon = 1.4173228346456694;

        public static int Compare(double x, double y)
        {
            return Compare(x, y, epsilon);
        }

        public static int Compare(double x, double y, double epsilon)
        {
            // For example, with the default epsilon, Compare(10, 11) gives a delta of -1, which is
            // not below -epsilon, so it returns 0.
            var delta = x - y;
            if (delta < -epsilon)
            {
                return -1;
            }

            if (delta > epsilon)
            {
                return 1;
            }

            return 0;
        }

        public static bool Equals(double x, double y)
        {
            return Equals(x, y, epsilon);
        }

        public static bool Equals(double x, double y, double epsilon)
        {
            return Compare(x, y, epsilon) == 0;
        }
    }
}
