/*
 * Converts a calibrated RGB color to sRGB in up to three steps: per-channel gamma, multiplication
 * by the matrix, then the XYZ-to-sRGB converter built from the white and black points. The
 * constructor drops a unit gamma and an identity matrix, so Convert can skip those steps.
 */
using System;

namespace RalsaLin.Office.Drawing.ColorConversion
{
    internal sealed class CalRGBTosRGBColorConverter : ColorConverter
    {
        private readonly ColorVector? gamma;
        private readonly ColorMatrix matrix;
        private readonly XYZTosRGBColorConverter converter;

        public CalRGBTosRGBColorConverter(ColorVector white, ColorVector? black, ColorVector? gamma, ColorMatrix matrix)
        {
            this.gamma = gamma is { IsUnit: false } ? gamma : null;
            // An identity matrix is replaced by default; the multiplication step in Convert runs
            // only when the stored matrix is not empty.
            this.matrix = matrix.IsEmpty || !matrix.IsIdentity ? matrix : default;
            this.converter = XYZTosRGBColorConverter.Create(white, black);
        }

        public override ColorVector Convert(ColorVector value)
        {
            if (this.gamma != null)
            {
                value.Pow(this.gamma.Value);
            }

            // Gamma must come before the matrix, because the exponent acts on the raw channel
            // values rather than on the mixed result.
            if (!this.matrix.IsEmpty)
            {
                value *= matrix;
            }

            return this.converter.Convert(value);
        }

        public void Convert(double[] inValue, double[] outValue)
        {
            var color = this.Convert(new ColorVector(inValue[0], inValue[1], inValue[2]));
            outValue[0] = color.X;
            outValue[1] = color.Y;
            outValue[2] = color.Z;
        }
    }
}
