/*
 * Converts a three-component calibrated color. Each component is raised to its gamma, the vector
 * is multiplied by the matrix, and the result goes to the converter that
 * XYZTosRGBColorConverter.Create builds from the white and black points. The array overload reads
 * three components and writes three back.
 */
namespace RalsaLin.Drawing.ColorConversion
{
    internal sealed class CalRGBTosRGBColorConverter : ColorConverter
    {
        private readonly ColorVector? gamma;
        private readonly ColorMatrix matrix;
        private readonly XYZTosRGBColorConverter converter;

        public CalRGBTosRGBColorConverter(ColorVector white, ColorVector? black, ColorVector? gamma, ColorMatrix matrix)
        {
            // A gamma vector for which IsUnit is true is stored as null so that Convert skips the
            // Pow step.
            this.gamma = gamma is not null && gamma.Value.IsUnit ? null : gamma;
            // An identity matrix is replaced by default, and Convert multiplies only when the
            // matrix is not empty.
            this.matrix = matrix.IsEmpty || !matrix.IsIdentity ? matrix : default;
            converter = XYZTosRGBColorConverter.Create(white, black);
        }

        public override ColorVector Convert(ColorVector value)
        {
            if (gamma != null)
                value.Pow(gamma.Value);

            if (!matrix.IsEmpty)
                value *= matrix;

            return converter.Convert(value);
        }

        public void Convert(double[] inValue, double[] outValue)
        {
            var result = Convert(new ColorVector(inValue[0], inValue[1], inValue[2]));
            outValue[0] = result.X;
            outValue[1] = result.Y;
            outValue[2] = result.Z;
        }
    }
}
