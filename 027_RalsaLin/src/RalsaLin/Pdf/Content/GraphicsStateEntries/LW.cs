/*
 * Links the LW line width entry of a graphics state to the stroke width of a content format. It
 * reports the LW descriptor, pushes the state's width into format data, and wraps the width in a
 * PdfNumber.
 */
namespace RalsaLin.Pdf.Content.GraphicsStateEntries;

using RalsaLin.Pdf.Objects;

/// <summary>
/// Represents the LW (line width) <see cref="PdfGraphicsState"/> entry information.
/// </summary>
internal sealed class LW : IPdfGraphicsStateEntryInfo
{
    public PdfDictionaryEntryInfo EntryInfo
    {
        get
        {
            return PdfGraphicsState.LWEntryInfo;
        }
    }

    public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
    {
        PdfFormatHelper.SetStrokeWidth(provider, state.LW.GetValueOrDefault(), true);
    }

    public PdfBasicObject GetFormatValue(PdfContentFormat format)
    {
        return PdfNumber.Create(format.Stroke.Width);
    }

    public void SetFormatValue(PdfContentFormat format, PdfBasicObject value)
    {
        format.Stroke.Width = ((PdfNumber)value).Value;
    }

    /// <summary>
    /// Equals and GetHashCode both go through PdfDoubleComparer.Default, so widths that compare
    /// equal also hash alike. Both methods cast to PdfNumber, so any other object type throws.
    /// </summary>
    public bool Equals(PdfBasicObject x, PdfBasicObject y)
    {
        return PdfDoubleComparer.Default.Equals(((PdfNumber)x).Value, ((PdfNumber)y).Value);
    }

    public int GetHashCode(PdfBasicObject obj)
    {
        return PdfDoubleComparer.Default.GetHashCode(((PdfNumber)obj).Value);
    }
}
