/*
 * Links the LJ line join entry of a graphics state to the stroke line join of a content format. It
 * reports the LJ descriptor, pushes the state's LJ value into format data, and converts between
 * PdfLineJoin and a PdfInteger.
 */
namespace RalsaLin.Pdf.Content.GraphicsStateEntries;

using RalsaLin.Pdf.Objects;

/// <summary>
/// Represents the LJ (line join style) <see cref="PdfGraphicsState"/> entry information.
/// </summary>
internal sealed class LJ : IPdfGraphicsStateEntryInfo
{
    public PdfDictionaryEntryInfo EntryInfo
    {
        get
        {
            return PdfGraphicsState.LJEntryInfo;
        }
    }

    public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
    {
        PdfFormatHelper.SetStrokeLineJoin(provider, state.LJ.GetValueOrDefault(), true);
    }

    public PdfBasicObject GetFormatValue(PdfContentFormat format)
    {
        return PdfInteger.Create((int)format.Stroke.LineJoin);
    }

    public void SetFormatValue(PdfContentFormat format, PdfBasicObject value)
    {
        format.Stroke.LineJoin = (PdfLineJoin)((PdfInteger)value).Value;
    }

    public bool Equals(PdfBasicObject x, PdfBasicObject y)
    {
        return ((PdfInteger)x).Value == ((PdfInteger)y).Value;
    }

    /// <summary>
    /// Hashing by the plain integer keeps the hash consistent with Equals. Any object that isn't a
    /// PdfInteger fails the cast.
    /// </summary>
    public int GetHashCode(PdfBasicObject obj)
    {
        return ((PdfInteger)obj).Value;
    }
}
