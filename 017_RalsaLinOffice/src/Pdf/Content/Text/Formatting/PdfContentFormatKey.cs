/*
 * Value key for one text format: a font instance, a size, a color and whether bold is simulated.
 * SetFormat writes that format to a content format provider. Equality compares the font by
 * reference, not by content.
 */
using System;
using RalsaLin.Office.Drawing;

namespace RalsaLin.Office.Pdf.Content.Text.Formatting
{
  internal readonly struct PdfContentFormatKey : IEquatable<PdfContentFormatKey>
  {
    private readonly PdfBasicFont font;
    private readonly double size;
    private readonly Color color;
    private readonly bool isBoldSimulated;

    internal PdfContentFormatKey(PdfBasicFont font, double size, Color color, bool isBoldSimulated)
    {
      this.font = font;
      this.size = size;
      this.color = color;
      this.isBoldSimulated = isBoldSimulated;
    }

    internal void SetFormat(IPdfContentFormatDataProvider provider)
    {
      PdfFormatHelper.SetTextFont(provider, font, size, false);

      // The color's opacity is applied separately, as fill alpha and, when bold is simulated, also
      // as stroke alpha.
      PdfColor pdfColor = PdfColor.FromDrawingColor(color);
      double pdfOpacity = color.Opacity;
      PdfFormatHelper.SetFillColor(provider, pdfColor, false);
      PdfFormatHelper.SetFillAlpha(provider, pdfOpacity, false);
      // Bold is simulated by stroking the glyph outlines in the fill color as well as filling
      // them. The stroke width scales with size, so size 12 gives 0.24.
      if (isBoldSimulated)
      {
        PdfFormatHelper.SetTextRenderingMode(provider, PdfRenderingMode.FillStroke, false);
        PdfFormatHelper.SetStrokeColor(provider, pdfColor, false);
        PdfFormatHelper.SetStrokeAlpha(provider, pdfOpacity, false);
        PdfFormatHelper.SetStrokeWidth(provider, 0.02d * size, false);
      }
      else
        PdfFormatHelper.SetTextRenderingMode(provider, PdfRenderingMode.Fill, false);
    }

    public override bool Equals(object obj)
    {
      PdfContentFormatKey other;
      if (obj is PdfContentFormatKey)
        other = (PdfContentFormatKey)obj;
      else
        return false;

      return Equals(other);
    }

    /// <summary>
    /// The font must be the very same instance; two fonts with equal content give unequal keys.
    /// </summary>
    public bool Equals(PdfContentFormatKey other) => ReferenceEquals(font, other.font) && size == other.size && color == other.color && isBoldSimulated == other.isBoldSimulated;

    public override int GetHashCode() => HashCode.Combine(font.GetHashCode(), size.GetHashCode(), color.GetHashCode(), isBoldSimulated.GetHashCode());

    public override string ToString() => string.Format(null, "Font = {0}, Size = {1}, Color = {2}, IsBoldSimulated = {3}", font.BaseFont, size, color, isBoldSimulated);
  }
}
