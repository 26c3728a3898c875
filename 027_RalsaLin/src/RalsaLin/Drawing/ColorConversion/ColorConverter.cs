/*
 * Base type for converters that map one ColorVector to another. It also supplies a Bradford
 * chromatic adaptation matrix, built from the Bradford cone-response matrix and its inverse, that
 * moves colors from one white point to another.
 */
namespace RalsaLin.Drawing.ColorConversion
{
    internal abstract class ColorConverter
    {
        private static readonly ColorMatrix BradfordMatrix = new ColorMatrix(new double[]
        {
            +0.8951, +0.2664, -0.1614,
            -0.7502, +1.7135, +0.0367,
            +0.0389, -0.0685, +1.0296
        });

        private static readonly ColorMatrix BradfordInvertedMatrix = new ColorMatrix(new double[]
        {
            +0.9869929, -0.1470543, +0.1599627,
            +0.4323053, +0.5183603, +0.0492912,
            -0.0085287, +0.0400428, +0.9684867
        });

        public abstract ColorVector Convert(ColorVector value);

        /// <summary>
        /// Both white points are moved into Bradford cone space, and a diagonal matrix of
        /// per-channel ratios is built from them. The method returns inverse × scale × forward,
        /// applied as matrix × vector. Equal white points return default instead of a matrix.
        /// </summary>
        protected static ColorMatrix CalculateChromaticAdaptationMatrix(ColorVector whiteSource, ColorVector whiteDestination)
        {
            if (whiteDestination == whiteSource)
                return default;

            whiteSource = BradfordMatrix * whiteSource;
            whiteDestination = BradfordMatrix * whiteDestination;

            // Each diagonal entry is the ratio of destination to source for one channel. For
            // example, a source cone Y of 1.0 and a destination cone Y of 0.98 give 0.98 in the
            // middle.
            var normalizer = new ColorMatrix(new double[]
            {
                whiteDestination.X / whiteSource.X, 0.00, 0.00,
                0.00, whiteDestination.Y / whiteSource.Y, 0.00,
                0.00, 0.00, whiteDestination.Z / whiteSource.Z
            });

            return BradfordInvertedMatrix * normalizer * BradfordMatrix;
        }
    }
}
