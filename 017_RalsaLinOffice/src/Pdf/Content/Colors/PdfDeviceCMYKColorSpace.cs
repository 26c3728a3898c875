/*
 * Represents DeviceCMYK as one shared instance with four colorants and no resource key or source.
 * It converts values to RGB two ways: a device conversion done inline, and a general one handed to
 * AdobeCmykToRgbSamples. It writes fill and line colors to a content context and maps initial
 * values to black.
 */
using System.Diagnostics;

using RalsaLin.Office.Drawing;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Colors
{
  sealed partial class PdfDeviceCMYKColorSpace : PdfColorSpace
  {
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal new readonly PdfName name = PdfEnum.GetName(PdfColorSpaceFamily.DeviceCMYK);

    private PdfDeviceCMYKColorSpace() { }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static readonly PdfDeviceCMYKColorSpace Instance = new PdfDeviceCMYKColorSpace();

    internal override bool IsSingleton { get { return true; } }

    /// <summary>
    /// The shared device space needs no resource entry, so the getter yields the default key and
    /// any assignment is ignored.
    /// </summary>
    internal override PdfResourceKey ResourceKey {
      get { return default; }
      set { }
    }

    public override PdfColorSpaceFamily Family { get { return PdfColorSpaceFamily.DeviceCMYK; } }

    internal override bool IsDeviceFamily { get { return true; } }

    public override int ColorantCount { get { return 4; } }

    internal override PdfColorValue InitialValue { get { return PdfColorValueInitialCMYK.Instance; } }

    internal override PdfBasicObject NameOrArray { get { return name; } }

    internal override PdfBasicCollection Source { get { return null; } }

    /// <summary>
    /// Always reports success; each colorant first goes through AdjustColorant with the unit
    /// interval.
    /// </summary>
    internal override bool TryConvertToRgb(PdfColorValue value, out double red, out double green, out double blue) {
      ConvertToRgb(
        AdjustColorant(value[0], DoubleInterval.Unit),
        AdjustColorant(value[1], DoubleInterval.Unit),
        AdjustColorant(value[2], DoubleInterval.Unit),
        AdjustColorant(value[3], DoubleInterval.Unit),
        out red, out green, out blue
      );

      return true;
    }

    /// <summary>
    /// Each channel is 1 minus the colorant plus black, with the sum capped at 1. Cyan 0.2 with
    /// black 0.5 gives red 0.3 before Color.ToByte; cyan 0.7 with black 0.6 caps at 1 and gives 0.
    /// </summary>
    internal override bool TryConvertToDeviceRgb(PdfColorValue value, out byte red, out byte green, out byte blue) {
      var black = AdjustColorant(value[3], DoubleInterval.Unit);

      red = Color.ToByte(1 - System.Math.Min(1, AdjustColorant(value[0], DoubleInterval.Unit) + black));
      green = Color.ToByte(1 - System.Math.Min(1, AdjustColorant(value[1], DoubleInterval.Unit) + black));
      blue = Color.ToByte(1 - System.Math.Min(1, AdjustColorant(value[2], DoubleInterval.Unit) + black));

      return true;
    }

    internal static void ConvertToRgb(double cyan, double magenta, double yellow, double black, out double red, out double green, out double blue) {
      AdobeCmykToRgbSamples.Convert(cyan, magenta, yellow, black, out red, out green, out blue);
    }

    internal override string GetColorantName(int colorantIndex) {
      switch (colorantIndex) {
        case 0: return "Cyan";
        case 1: return "Magenta";
        case 2: return "Yellow";
        case 3: return "Black";
        default: return string.Empty;
      }
    }

    /// <summary>
    /// Any IsInitial value is written as 0, 0, 0, 1, so a four-zero PdfColorValueInitial still
    /// yields black. setSpace and setValue are not consulted.
    /// </summary>
    internal override void SetFillColor(IPdfContentContext context, bool setSpace, bool setValue, PdfColorValue value) {
      if (value.IsInitial) {
        context.SetFillColor(0, 0, 0, 1);
        return;
      }

      context.SetFillColor(value[0], value[1], value[2], value[3]);
    }

    internal override void SetLineColor(IPdfContentContext context, bool setSpace, bool setValue, PdfColorValue value) {
      if (value.IsInitial) {
        context.SetLineColor(0, 0, 0, 1);
        return;
      }

      context.SetLineColor(value[0], value[1], value[2], value[3]);
    }
  }
}
