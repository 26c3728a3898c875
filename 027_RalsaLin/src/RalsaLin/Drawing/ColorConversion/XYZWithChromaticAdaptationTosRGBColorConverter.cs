/*
 * Converts XYZ colours measured against a given white to sRGB: a matrix built once in the
 * constructor adapts them to D65, then the base conversion runs.
 */
using System;
using System.Runtime.CompilerServices;

namespace RalsaLin.Drawing.ColorConversion
{
  internal sealed class XYZWithChromaticAdaptationTosRGBColorConverter : XYZTosRGBColorConverter
  {
    private readonly ColorMatrix chromaticAdaptationMatrix;

    public XYZWithChromaticAdaptationTosRGBColorConverter(ColorVector white)
    {
      chromaticAdaptationMatrix = CalculateChromaticAdaptationMatrix(white, WhiteD65);
    }

    public override ColorVector Convert(ColorVector value) => base.Convert(chromaticAdaptationMatrix * value);
  }
}
