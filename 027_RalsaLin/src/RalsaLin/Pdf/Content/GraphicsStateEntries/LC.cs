/*
 * Links the LC line cap entry of a graphics state to the stroke line cap of a content format. It
 * reports the LC entry descriptor, pushes a state's LC value into format data through
 * PdfFormatHelper, and converts between the PdfLineCap enum and a PdfInteger.
 */
namespace RalsaLin.Pdf.Content.GraphicsStateEntries;

using RalsaLin.Pdf.Objects;

/// <summary>
/// Represents the LC (line cap style) <see cref="PdfGraphicsState"/> entry information.
/// </summary>
internal sealed class LC : IPdfGraphicsStateEntryInfo
{
    public PdfDictionaryEntryInfo EntryInfo
    {
        get
        {
            return PdfGraphicsState.LCEntryInfo;
        }
    }

    public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
    {
        PdfFormatHelper.SetStrokeLineCap(provider, state.LC.GetValueOrDefault(), true);
    }

    public PdfBasicObject GetFormatValue(PdfContentFormat format)
    {
        return PdfInteger.Create((int)format.Stroke.LineCap);
    }

    public void SetFormatValue(PdfContentFormat format, PdfBasicObject value)
    {
        format.Stroke.LineCap = (PdfLineCap)((PdfInteger)value).Value;
    }

    public bool Equals(PdfBasicObject x, PdfBasicObject y)
    {
        return ((PdfInteger)x).Value == ((PdfInteger)y).Value;
    }

    /// <summary>
    /// The hash is the integer itself, so two values that Equals treats as equal always hash alike.
    /// A value that isn't a PdfInteger fails the cast in both methods.
    /// </summary>
    public int GetHashCode(PdfBasicObject obj)
    {
        return ((PdfInteger)obj).Value;
    }
}
