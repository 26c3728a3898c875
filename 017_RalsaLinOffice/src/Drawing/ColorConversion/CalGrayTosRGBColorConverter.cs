/*
 * Converts a calibrated gray value to sRGB. The first component is raised to gamma when a gamma is
 * set, then scaled by the white point to give an XYZ color. That color goes to an XYZ-to-sRGB
 * converter built from the white and black points.
 */
using System;

namespace RalsaLin.Office.Drawing.ColorConversion
{
    internal sealed class CalGrayTosRGBColorConverter : ColorConverter
    {
        private readonly ColorVector white;
        private readonly double? gamma;
        private readonly XYZTosRGBColorConverter converter;

        public CalGrayTosRGBColorConverter(ColorVector white, ColorVector? black, double? gamma)
        {
            this.white = white;
            // A gamma of exactly 1.0 is stored as null, so Convert skips the Math.Pow call.
            this.gamma = gamma == 1.0 ? null : gamma;
            this.converter = XYZTosRGBColorConverter.Create(white, black);
        }

        public override ColorVector Convert(ColorVector value)
        {
            var gray = value.X;
            if (this.gamma != null)
            {
                gray = Math.Pow(gray, this.gamma.Value);
            }

            value = gray * this.white;
            return this.converter.Convert(value);
        }

        public void Convert(double[] inValue, double[] outValue)
        {
            var color = this.Convert(new ColorVector(inValue[0], inValue[0], inValue[0]));
            // Collapses the sRGB result to one channel with weights 0.3, 0.59 and 0.11, which sum
            // to 1.
            outValue[0] = 0.3 * color.X + 0.59 * color.Y + 0.11 * color.Z;
        }
    }
}
