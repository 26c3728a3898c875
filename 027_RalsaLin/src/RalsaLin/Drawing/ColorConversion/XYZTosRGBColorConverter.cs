using System;
using System.Runtime;
using System.Runtime.CompilerServices;

namespace RalsaLin.Drawing.ColorConversion
{
  internal class XYZTosRGBColorConverter : ColorConverter
  {
    public static readonly XYZTosRGBColorConverter Instance = new XYZTosRGBColorConverter();
    protected static readonly ColorVector WhiteD65 = new ColorVector(0.95047, 1.0, 1.08883);
    private static readonly ColorMatrix XYZD65ToLinearsRGBMatrix = new ColorMatrix(
      3.2406255, -1.537208, -0.4986286,
      -0.9689307, 1.8757561, 0.0415175,
      0.0557101, -0.2040211, 1.0569959);

    protected XYZTosRGBColorConverter()
    { }

    public static XYZTosRGBColorConverter Create(ColorVector white, ColorVector? black)
    {
      if (black != null)
        return new XYZWithBlackPointCompensationTosRGBColorConverter(white, black.Value);
      else if (white != WhiteD65)
        return new XYZWithChromaticAdaptationTosRGBColorConverter(white);
      else
        return Instance;
    }

    public override ColorVector Convert(ColorVector value)
    {
      value = XYZD65ToLinearsRGBMatrix * value;
      value = new ColorVector(FromLinear(value.X), FromLinear(value.Y), FromLinear(value.Z));
      value.Clamp();
      return value;
    }

#if NETFRAMEWORK
    [TargetedPatchingOptOut("Performance critical to inline across ngen image boundaries")]
#else
    [MethodImpl(MethodImplOptions.AggressiveInlining)]
#endif
    private static double FromLinear(double v)
    {
      const double a = 1.055;
      const double powInv = 1.0 / 2.4;
      const double c = 12.92;
      if (v <= 0.0031308)
        return c * v;
      else
        return a * Math.Pow(v, powInv) - 0.055;
    }
  }
}
