/*
 * Turns one calibrated gray component into a color vector and passes it to the converter that
 * XYZTosRGBColorConverter.Create builds from the white and black points. The component is first
 * raised to the gamma, and the white point is then scaled by the result. The array overload uses
 * the input as all three components and writes back a single weighted sum of the result: 0.30 X +
 * 0.59 Y + 0.11 Z.
 */
using System;

namespace RalsaLin.Drawing.ColorConversion
{
    internal sealed class CalGrayTosRGBColorConverter : ColorConverter
    {
        private readonly ColorVector white;
        private readonly double? gamma;
        private readonly XYZTosRGBColorConverter converter;

        public CalGrayTosRGBColorConverter(ColorVector white, ColorVector? black, double? gamma)
        {
            this.white = white;
            // A gamma of exactly 1 is stored as null so that Convert skips the Math.Pow call.
            this.gamma = gamma is not null && gamma.GetValueOrDefault() != 1 ? gamma : null;
            converter = XYZTosRGBColorConverter.Create(white, black);
        }

        public override ColorVector Convert(ColorVector value)
        {
            var v = value.X;

            if (gamma is not null)
                v = Math.Pow(v, gamma.GetValueOrDefault());

            // The white point is scaled by the component, so 0.5 gives half of each white-point
            // coordinate.
            value = v * white;

            return converter.Convert(value);
        }

        public void Convert(double[] inValue, double[] outValue)
        {
            var result = Convert(new ColorVector(inValue[0], inValue[0], inValue[0]));
            outValue[0] = 0.30 * result.X + 0.59 * result.Y + 0.11 * result.Z;
        }
    }
}
