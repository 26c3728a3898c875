/*
 * Base for color converters: subclasses implement Convert, and can build a chromatic adaptation
 * matrix between two white points with the Bradford method.
 */
using System;

namespace RalsaLin.Office.Drawing.ColorConversion
{

    internal abstract class ColorConverter
    {
        /// <summary>
        /// Bradford cone-response matrix in row order; white points are multiplied by it before
        /// their per-channel ratios are taken.
        /// </summary>
        private static readonly ColorMatrix BradfordMatrix = new ColorMatrix(new double[]
        {
            0.8951,
            0.2664,
            -0.1614,
            -0.7502,
            1.7135,
            0.0367,
            0.0389,
            -0.0685,
            1.0296
        });

        /// <summary>
        /// Inverse of BradfordMatrix, used to bring the scaled cone responses back to XYZ.
        /// </summary>
        private static readonly ColorMatrix BradfordInvertedMatrix = new ColorMatrix(new double[]
        {
            0.9869929,
            -0.1470543,
            0.1599627,
            0.4323053,
            0.5183603,
            0.0492912,
            -0.0085287,
            0.0400428,
            0.9684867
        });

        public abstract ColorVector Convert(ColorVector value);

        protected static ColorMatrix CalculateChromaticAdaptationMatrix(ColorVector whiteSource, ColorVector whiteDestination)
        {
            // Equal white points return default rather than an identity matrix, so no
            // multiplication is built.
            if (whiteDestination == whiteSource)
            {
                return default;
            }

            whiteSource = ColorConverter.BradfordMatrix * whiteSource;
            whiteDestination = ColorConverter.BradfordMatrix * whiteDestination;
            // Builds inverse × diagonal × Bradford, where each diagonal entry is the
            // destination-to-source ratio of one cone response. A zero source response gives an
            // infinite or NaN entry rather than an exception.
            return ColorConverter.BradfordInvertedMatrix * new ColorMatrix(new double[]
            {
                whiteDestination.X / whiteSource.X,
                0.0,
                0.0,
                0.0,
                whiteDestination.Y / whiteSource.Y,
                0.0,
                0.0,
                0.0,
                whiteDestination.Z / whiteSource.Z
            }) * ColorConverter.BradfordMatrix;
        }

        protected ColorConverter()
        {
        }
    }
}
