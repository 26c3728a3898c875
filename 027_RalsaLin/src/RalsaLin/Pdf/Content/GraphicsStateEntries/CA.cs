/*
 * Maps the CA graphics-state entry to the stroke opacity of a content format, wrapping the double
 * in a PdfNumber on read and unwrapping it on write. Equality and hashing both work on the doubles
 * through PdfDoubleComparer.
 */
using System;
using System.Collections.Generic;

namespace RalsaLin.Pdf.Content.GraphicsStateEntries;

internal sealed class CA : IPdfGraphicsStateEntryInfo
{
    public Objects.PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.CAEntryInfo;

    public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
    {
        // GetValueOrDefault passes an unset CA to the helper as 0.
        PdfFormatHelper.SetStrokeAlpha(provider, state.CA.GetValueOrDefault(), true);
    }

    public Objects.PdfBasicObject GetFormatValue(PdfContentFormat format)
    {
        return Objects.PdfNumber.Create(format.Stroke.Opacity);
    }

    public void SetFormatValue(PdfContentFormat format, Objects.PdfBasicObject value)
    {
        // The value is cast straight to PdfNumber without resolving Direct, so any other object
        // throws InvalidCastException.
        format.Stroke.Opacity = ((Objects.PdfNumber)value).Value;
    }

    public bool Equals(Objects.PdfBasicObject x, Objects.PdfBasicObject y)
    {
        return PdfDoubleComparer.Default.Equals(((Objects.PdfNumber)x).Value, ((Objects.PdfNumber)y).Value);
    }

    public int GetHashCode(Objects.PdfBasicObject obj)
    {
        return PdfDoubleComparer.Default.GetHashCode(((Objects.PdfNumber)obj).Value);
    }
}
