/*
 * Rounds half away from zero by adding or subtracting 0.5 and then truncating, so 2.5 gives 3 and
 * -2.5 gives -3.
 */
namespace RalsaLin.Drawing
{
    internal static class NumberUtility
    {
        public static int Round(this double value) => (int)(value > 0 ? value + 0.5 : value - 0.5);
    }
}
