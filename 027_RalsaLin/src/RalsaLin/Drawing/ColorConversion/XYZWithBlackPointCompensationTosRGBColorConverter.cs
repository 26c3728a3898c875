/*
 * Converts XYZ colours to sRGB after black point compensation. The colour is first adapted from
 * the given white to an equal-energy white. It is then stretched so that the black point's Y maps
 * to 0 while 1 stays 1, adapted on to D65, and passed to the base conversion.
 */
using System;
using System.Runtime.CompilerServices;

namespace RalsaLin.Drawing.ColorConversion
{
  internal sealed class XYZWithBlackPointCompensationTosRGBColorConverter : XYZTosRGBColorConverter
  {
    private static readonly ColorVector WhiteE = new ColorVector(1, 1, 1);
    private static readonly ColorMatrix ChromaticAdaptationFromEToD65Matrix = CalculateChromaticAdaptationMatrix(WhiteE, WhiteD65);
    private readonly ColorMatrix chromaticAdaptationToEMatrix;
    private readonly double scale;
    private readonly ColorVector offset;

    public XYZWithBlackPointCompensationTosRGBColorConverter(ColorVector white, ColorVector black)
    {
      chromaticAdaptationToEMatrix = CalculateChromaticAdaptationMatrix(white, WhiteE);
      var blackEMatrix = CalculateChromaticAdaptationMatrix(white, WhiteE);
      if (!blackEMatrix.IsEmpty)
        black = blackEMatrix * black;
      // Example: a black.Y of 0.2 gives a scale of 1.25 and an offset of -0.25, so 0.2 maps to 0
      // and 1 stays 1 on each component.
      scale = 1 / (1 - black.Y);
      var o = 1 - scale;
      offset = new ColorVector(o, o, o);
    }

    public override ColorVector Convert(ColorVector value)
    {
      var m = chromaticAdaptationToEMatrix;
      if (!m.IsEmpty)
        value = chromaticAdaptationToEMatrix * value;
      value = scale * value + offset;
      value = ChromaticAdaptationFromEToD65Matrix * value;
      return base.Convert(value);
    }
  }
}
