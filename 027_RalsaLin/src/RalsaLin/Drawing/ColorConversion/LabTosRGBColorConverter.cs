using System;
using System.Runtime;
using System.Runtime.CompilerServices;

namespace RalsaLin.Drawing.ColorConversion
{
  internal sealed class LabTosRGBColorConverter : ColorConverter
  {
    private readonly ColorVector white;
    private readonly DoubleInterval[] range;
    private readonly XYZTosRGBColorConverter converter;

    public LabTosRGBColorConverter(ColorVector white, ColorVector? black, DoubleInterval[] range)
    {
      this.white = white;
      this.range = range;
      this.converter = XYZTosRGBColorConverter.Create(white, black);
    }

    public void Clamp(ref ColorVector value) => value.Clamp(range[0], range[1], range[2]);

    public override ColorVector Convert(ColorVector value)
    {
      var l = (value.X + 16) / 116;
      var a = l + value.Y / 500;
      var b = l - value.Z / 200;
      value = new ColorVector(white.X * g(a), white.Y * g(l), white.Z * g(b));
      return converter.Convert(value);
    }

    public void Convert(double[] inValue, double[] outValue)
    {
      var result = Convert(new ColorVector(inValue[0], inValue[1], inValue[2]));
      outValue[0] = result.X;
      outValue[1] = result.Y;
      outValue[2] = result.Z;
    }

#if NETFRAMEWORK
    [TargetedPatchingOptOut("Performance critical to inline across ngen image boundaries")]
#else
    [MethodImpl(MethodImplOptions.AggressiveInlining)]
#endif
    private static double g(double x)
    {
      if (x < 0.20689655172413793)
        return 0.12841854934601665 * (x - 0.13793103448275862);
      return x * x * x;
    }
  }
}
