/*
 * Represents DeviceGray as one shared one-colorant instance with no resource key or source. It
 * converts to RGB by copying the gray value into all three channels, and writes fill and line
 * colors as a single gray number.
 */
using System.Diagnostics;

using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Colors
{
  sealed class PdfDeviceGrayColorSpace : PdfColorSpace
  {
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal new readonly PdfName name = PdfEnum.GetName(PdfColorSpaceFamily.DeviceGray);

    private PdfDeviceGrayColorSpace() { }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static readonly PdfDeviceGrayColorSpace Instance = new PdfDeviceGrayColorSpace();

    internal override bool IsSingleton { get { return true; } }

    /// <summary>
    /// The getter yields the default key and any assignment is ignored, since the shared device
    /// space needs no resource entry.
    /// </summary>
    internal override PdfResourceKey ResourceKey {
      get { return default; }
      set { }
    }

    public override PdfColorSpaceFamily Family { get { return PdfColorSpaceFamily.DeviceGray; } }

    internal override bool IsDeviceFamily { get { return true; } }

    public override int ColorantCount { get { return 1; } }

    internal override PdfColorValue InitialValue { get { return PdfColorValueInitial.Colorants1; } }

    internal override PdfBasicObject NameOrArray { get { return name; } }

    internal override PdfBasicCollection Source { get { return null; } }

    internal override bool TryConvertToRgb(PdfColorValue value, out double red, out double green, out double blue) {
      ConvertToRgb(AdjustColorant(value[0], DoubleInterval.Unit), out red, out green, out blue);
      return true;
    }

    static void ConvertToRgb(double gray, out double red, out double green, out double blue) {
      red = gray;
      green = gray;
      blue = gray;
    }

    /// <summary>
    /// Returns "Gray" for every index, including out-of-range ones.
    /// </summary>
    internal override string GetColorantName(int colorantIndex) {
      return "Gray";
    }

    /// <summary>
    /// Any IsInitial value is written as 0, so Tints1, whose colorant reads 1, is also sent as 0.
    /// setSpace and setValue are unused.
    /// </summary>
    internal override void SetFillColor(IPdfContentContext context, bool setSpace, bool setValue, PdfColorValue value) {
      context.SetFillColor(value.IsInitial ? 0 : value[0]);
    }

    internal override void SetLineColor(IPdfContentContext context, bool setSpace, bool setValue, PdfColorValue value) {
      context.SetLineColor(value.IsInitial ? 0 : value[0]);
    }
  }
}
