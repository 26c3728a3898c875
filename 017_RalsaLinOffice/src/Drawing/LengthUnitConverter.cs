using System.Diagnostics;
using RalsaLin.Office.DrawingML;

namespace RalsaLin.Office.Drawing
{
    /// <summary>
    /// Provides the ability to convert one length unit to another.
    /// </summary>
    public static class LengthUnitConverter
    {
        /// <summary>
        /// Converts the specified length from one unit to another.
        /// </summary>
        /// <param name="length">
        /// Length to convert.
        /// </param>
        /// <param name="sourceUnit">
        /// <see cref="LengthUnit"/> of the source length.
        /// </param>
        /// <param name="destinationUnit">
        /// <see cref="LengthUnit"/> to convert the length to.
        /// </param>
        /// <returns>
        /// The specified <paramref name="length"/> in the <paramref name="destinationUnit"/>.
        /// </returns>
        public static double Convert(double length, LengthUnit sourceUnit, LengthUnit destinationUnit)
        {
            // Equal units return the input unchanged, which avoids the rounding of a round trip
            // through points.
            if (destinationUnit == sourceUnit)
                return length;

            // Each conversion goes through points. The table translates a LengthUnit value into
            // the index the converter expects, so its order must follow the enum's declared order
            // exactly.
            return DimensionUnitConverter.FromPoint(DimensionUnitConverter.ToPoint(length, unitIndices[(int)sourceUnit]), unitIndices[(int)destinationUnit]);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly int[] unitIndices = { 2, 3, 7, 4, 6, 5, 1, 0 };
    }
}
