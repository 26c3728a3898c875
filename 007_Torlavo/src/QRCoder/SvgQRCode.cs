/*
 * Renders the module matrix of a QR code as SVG text. Each GetGraphic overload fills in defaults
 * or converts its inputs and hands off to the Size-and-hex-string overload, which writes every
 * output line. Color objects become HTML strings, and a pixels-per-module size becomes a square
 * view box. That overload lays a light rect over the whole image, emits one rect per dark module,
 * and closes the svg element. Every number is passed through CleanSvgVal so it is written with a
 * dot as the decimal separator.
 */
using QRCoder.Framework4._0Methods;
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Resources;
using System.Runtime.CompilerServices;
using System.Text;

namespace QRCoder
{
  public class SvgQRCode : AbstractQRCode, IDisposable
  {
    [MethodImpl(MethodImplOptions.NoInlining)]
    public SvgQRCode()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public SvgQRCode(QRCodeData data)
      : base(data)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public string GetGraphic(
      int pixelsPerModule)
    {
      return this.GetGraphic(pixelsPerModule, "#000000", "#ffffff", true, SvgQRCode.SizingMode.WidthHeightAttribute);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public string GetGraphic(
      int pixelsPerModule,
      Color darkColor,
      Color lightColor,
      bool drawQuietZones = true,
      SvgQRCode.SizingMode sizingMode = SvgQRCode.SizingMode.WidthHeightAttribute)
    {
      return this.GetGraphic(pixelsPerModule, ColorTranslator.ToHtml(darkColor), ColorTranslator.ToHtml(lightColor), drawQuietZones, sizingMode);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public string GetGraphic(
      int pixelsPerModule,
      string darkColorHex,
      string lightColorHex,
      bool drawQuietZones = true,
      SvgQRCode.SizingMode sizingMode = SvgQRCode.SizingMode.WidthHeightAttribute)
    {
      // The view box side is the module count times pixelsPerModule, so a 29-module matrix at 10
      // pixels gives 290 by 290.
      int size = this.qrCodeData.ModuleMatrix.Count * pixelsPerModule;
      return this.GetGraphic(new Size(size, size), darkColorHex, lightColorHex, drawQuietZones, sizingMode);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public string GetGraphic(
      Size viewBox,
      bool drawQuietZones = true,
      SvgQRCode.SizingMode sizingMode = SvgQRCode.SizingMode.WidthHeightAttribute)
    {
        return this.GetGraphic(viewBox, "#000000", "#ffffff", drawQuietZones, sizingMode);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public string GetGraphic(
      Size viewBox,
      Color darkColor,
      Color lightColor,
      bool drawQuietZones = true,
      SvgQRCode.SizingMode sizingMode = SvgQRCode.SizingMode.WidthHeightAttribute)
    {
      return this.GetGraphic(viewBox, ColorTranslator.ToHtml(darkColor), ColorTranslator.ToHtml(lightColor), drawQuietZones, sizingMode);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public string GetGraphic(
      Size viewBox,
      string darkColorHex,
      string lightColorHex,
      bool drawQuietZones = true,
      SvgQRCode.SizingMode sizingMode = SvgQRCode.SizingMode.WidthHeightAttribute)
    {
      // With quiet zones off, four modules are dropped from each side. A 33-module matrix then
      // gives a count of 25, drawn from indices 4 to 28.
      int offset = drawQuietZones ? 0 : 4;
      int count = this.qrCodeData.ModuleMatrix.Count - offset * 2;
      // Module width and height are computed separately, so a non-square view box stretches the
      // modules. For example, 250 wide over 25 modules gives 10 per module.
      double num1 = (double) viewBox.Width / (double) count;
      double num2 = (double) viewBox.Height / (double) count;
      StringBuilder stringBuilder = new StringBuilder();
      string str;
      // Only the two SizingMode values are handled. Any other value cast to the enum throws
      // NotSupportedException before any output is built.
      switch (sizingMode)
      {
        case SvgQRCode.SizingMode.WidthHeightAttribute:
          str = "svg width=\"" + this.CleanSvgVal((double) viewBox.Width) + "\" height=\"" + this.CleanSvgVal((double) viewBox.Height) + "\"";
          break;
        case SvgQRCode.SizingMode.ViewBoxAttribute:
          str = "svg viewBox=\"0 0 " + this.CleanSvgVal((double) viewBox.Width) + " " + this.CleanSvgVal((double) viewBox.Height) + "\"";
          break;
        default:
          throw new NotSupportedException();
      }
      stringBuilder.AppendLine("<?xml version=\"1.0\" standalone=\"yes\"?>");
      stringBuilder.AppendLine("<" + str + " version=\"1.1\" xmlns=\"http://www.w3.org/2000/svg\" xmlns:xlink=\"http://www.w3.org/1999/xlink\">");
      stringBuilder.AppendLine("\t<rect width=\"100%\" height=\"100%\" fill=\"" + lightColorHex + "\" cx=\"0\" cy=\"0\" />");

        // index1 is the column (x) and index2 is the row (y). Subtracting offset puts the first
        // kept module at 0. Each rect has absolute coordinates, so the walk order only changes the
        // sequence of lines, not the picture.
        for (int index1 = offset + count - 1; index1 >= offset; --index1)
        {
            for (int index2 = offset + count - 1; index2 >= offset; --index2)
            {
                double x = (double)(index1 - offset) * num1;
                double y = (double)(index2 - offset) * num2;
                if (this.qrCodeData.ModuleMatrix[index2][index1])
                {
                    stringBuilder.AppendLine("\t<rect x=\"" + this.CleanSvgVal(x) + "\" " + "y=\"" + this.CleanSvgVal(y) + "\" " + "width=\"" + this.CleanSvgVal(num1) + "\" " + "height=\"" + this.CleanSvgVal(num2) + "\" " + "fill=\"" + darkColorHex + "\" />");
                }
            }
        }


      // In view-box mode a 2-unit black outline of the full view box is appended last, so it is
      // drawn on top of the modules.
      if (sizingMode == SvgQRCode.SizingMode.ViewBoxAttribute)
        stringBuilder.AppendLine("\t<rect width=\"" + this.CleanSvgVal((double) viewBox.Width) + "\" height=\"" + this.CleanSvgVal((double) viewBox.Height) + "\" fill=\"none\" stroke=\"#000\" stroke-width=\"2\" />");
      stringBuilder.AppendLine("</svg>");
      return stringBuilder.ToString();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private string CleanSvgVal(double input)
    {
      // double.ToString uses the current culture, so a comma decimal separator is swapped for the
      // dot that SVG needs. For example, 2,5 becomes 2.5.
      return input.ToString().Replace(',', '.');
    }

    /// <summary>
    /// Chooses whether the size is written as width and height attributes or as a viewBox that the
    /// viewer scales to fit.
    /// </summary>
    public enum SizingMode
    {
      WidthHeightAttribute = 0,
      ViewBoxAttribute = 1,
    }
  }
}
