/*
 * Packs and unpacks 32-bit ARGB integers and converts between sRGB, linear scRGB and HSL with
 * channels as doubles in 0..1. Tint unpacks a color, scales bytes to 0..1, converts to HSL,
 * changes only lightness, converts back and repacks with the original alpha.
 */
using System;

namespace RalsaLin
{
  internal static class ColorHelper
  {
    public static int ToArgb(int r, int g, int b) => ToArgb(255, r, g, b);

    /// <summary>
    /// Each component is masked to its low 8 bits, so out-of-range inputs cannot spill into
    /// neighbouring channels.
    /// </summary>
    public static int ToArgb(int a, int r, int g, int b) => ((a & 0xff) << 24) | ((r & 0xff) << 16) | ((g & 0xff) << 8) | (b & 0xff);

    public static int ToA(int argb) => (argb >> 24) & 0xff;

    public static int ToR(int argb) => (argb >> 16) & 0xff;

    public static int ToG(int argb) => (argb >> 8) & 0xff;

    public static int ToB(int argb) => argb & 0xff;

    private static void FromArgb(int argb, out int a, out int r, out int g, out int b)
    {
      a = ToA(argb);
      r = ToR(argb);
      g = ToG(argb);
      b = ToB(argb);
    }

    public static void FromArgb(int argb, out int r, out int g, out int b)
    {
      r = ToR(argb);
      g = ToG(argb);
      b = ToB(argb);
    }

    public static int Tint(int argb, double tint)
    {
      if (tint == 0)
      {
        return argb;
      }

      FromArgb(argb, out var a, out var r, out var g, out var b);

      // Clamping keeps the lightness formula below within 0..1: -1 gives black, 1 gives white.
      tint = Math.Max(-1d, Math.Min(1d, tint));

      Tint(ref r, ref g, ref b, tint);

      return ToArgb(a, r, g, b);
    }

    private static void Tint(ref int r, ref int g, ref int b, double tint)
    {
      sRgbToHsl(ByteToDouble(r), ByteToDouble(g), ByteToDouble(b), out var h, out var s, out var l);

      // Negative tint scales lightness toward 0, positive moves it toward 1 by that fraction; e.g.
      // l 0.5 with tint 0.2 gives 0.6, with -0.2 gives 0.4.
      l = tint < 0 ? l * (1d + tint) : l * (1d - tint) + tint;

      HslTosRgb(h, s, l, out var dr, out var dg, out var db);

      r = DoubleToByte(dr);
      g = DoubleToByte(dg);
      b = DoubleToByte(db);
    }

    public static double sRgbToScRgb(double value)
    {
      // The negated comparison also sends NaN to 0; inputs at or above 1 become 1.
      if (!(value > 0))
      {
        return 0;
      }

      if (value <= 0.04045)
      {
        return value / 12.92;
      }
      else if (value < 1.0)
      {
        return Math.Pow((value + 0.055) / 1.055, 2.4);
      }
      else
      {
        return 1.0;
      }
    }

    public static double ScRgbTosRgb(double value)
    {
      if (!(value > 0))
      {
        return 0;
      }

      if (value <= 0.0031308)
      {
        return value * 12.92;
      }
      else if (value < 1.0)
      {
        return 1.055 * Math.Pow(value, 1.0 / 2.4) - 0.055;
      }
      else
      {
        return 1.0;
      }
    }

    public static void HslTosRgb(double h, double s, double l, out double r, out double g, out double b)
    {
      // https://www.w3.org/TR/css-color-3/#hsl-color

      h *= 6.0;
      // h now counts sixths of a turn; v2 is the chroma, m is added to every channel, and v is the
      // middle channel's value; e.g. h 0, s 1, l 0.5 gives v2 1, m 0, v 0, so pure red.
      double v2 = s * (1.0 - Math.Abs(2.0 * l - 1.0));
      double m = l - (v2 / 2.0);
      double v = v2 * (1.0 - Math.Abs((h % 2.0) - 1.0));

      r = g = b = 0.0;

      if (h < 1.0)
      {
        r = v2;
        g = v;
        b = 0.0;
      }
      else if (h < 2.0)
      {
        r = v;
        g = v2;
        b = 0.0;
      }
      else if (h < 3.0)
      {
        r = 0.0;
        g = v2;
        b = v;
      }
      else if (h < 4.0)
      {
        r = 0.0;
        g = v;
        b = v2;
      }
      else if (h < 5.0)
      {
        r = v;
        g = 0.0;
        b = v2;
      }
      else
      {
        r = v2;
        g = 0.0;
        b = v;
      }

      r = r + m;
      g = g + m;
      b = b + m;
    }

    public static void HslToScRgb(double h, double s, double l, out double r, out double g, out double b)
    {
      HslTosRgb(h, s, l, out r, out g, out b);

      r = sRgbToScRgb(r);
      g = sRgbToScRgb(g);
      b = sRgbToScRgb(b);
    }

    public static void sRgbToHsl(double r, double g, double b, out double h, out double s, out double l)
    {
      // https://www.w3.org/TR/css-color-3/#hsl-color
      // https://en.wikipedia.org/wiki/HSL_and_HSV#From_RGB

      var max = r;
      var min = r;

      if (max < g)
      {
        max = g;
      }

      if (max < b)
      {
        max = b;
      }

      if (min > g)
      {
        min = g;
      }

      if (min > b)
      {
        min = b;
      }

      var colorInc = max - min;
      var lightmn = max + min;

      // Grays have no hue and would divide by a zero colorInc, so hue is set to 0.
      if (r == g && g == b)
      {
        h = 0;
      }
      else if (r == max)
      {
        h = (g - b) / colorInc;
      }
      else if (g == max)
      {
        h = ((b - r) / colorInc) + 2;
      }
      else
      {
        h = ((r - g) / colorInc) + 4;
      }

      // Dividing by 6 turns the sector value into turns; negative results from the red branch are
      // wrapped into 0..1 below.
      h /= 6;

      if (h < 0)
      {
        h += 1d;
      }

      l = lightmn / 2d;

      // At l 0 or 1 the denominator would be 0, so saturation is defined as 0.
      if (l == 0 || l == 1)
      {
        s = 0;
      }
      else
      {
        s = colorInc / (1d - Math.Abs(lightmn - 1d));
      }
    }

    public static void ScRgbToHsl(double r, double g, double b, out double h, out double s, out double l)
    {
      sRgbToHsl(ScRgbTosRgb(r), g = ScRgbTosRgb(g), ScRgbTosRgb(b), out h, out s, out l);
    }

    /// <summary>
    /// Rounds half up by adding 0.5 before truncating; e.g. 0.6 gives 153.5, then 153.
    /// </summary>
    public static int DoubleToByte(double value) => unchecked((int)((255d * value) + 0.5));

    public static double ByteToDouble(int value) => value / 255d;
  }
}
