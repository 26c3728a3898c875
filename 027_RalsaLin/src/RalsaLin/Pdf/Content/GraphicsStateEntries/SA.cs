/*
 * Maps the SA graphics-state entry to Stroke.IsAdjusted, converting between a bool and the shared
 * PdfBoolean.True or PdfBoolean.False instance. Entries are compared by their boolean values.
 */
using System.Collections.Generic;

namespace RalsaLin.Pdf.Content.GraphicsStateEntries;

internal sealed class SA : IPdfGraphicsStateEntryInfo
{
    public Objects.PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.SAEntryInfo;

    public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
    {
        // GetValueOrDefault passes an unset SA to the helper as false.
        PdfFormatHelper.SetStrokeIsAdjusted(provider, state.SA.GetValueOrDefault(), true);
    }

    public Objects.PdfBasicObject GetFormatValue(PdfContentFormat format)
    {
        return format.Stroke.IsAdjusted ? Objects.PdfBoolean.True : Objects.PdfBoolean.False;
    }

    public void SetFormatValue(PdfContentFormat format, Objects.PdfBasicObject value)
    {
        // Throws InvalidCastException unless the value is a PdfBoolean.
        format.Stroke.IsAdjusted = ((Objects.PdfBoolean)value).Value;
    }

    public bool Equals(Objects.PdfBasicObject x, Objects.PdfBasicObject y)
    {
        return ((Objects.PdfBoolean)x).Value == ((Objects.PdfBoolean)y).Value;
    }

    public int GetHashCode(Objects.PdfBasicObject obj)
    {
        return ((Objects.PdfBoolean)obj).GetHashCode();
    }
}
