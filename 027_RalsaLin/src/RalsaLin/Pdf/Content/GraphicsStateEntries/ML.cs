/*
 * Maps the ML graphics-state entry to the stroke miter limit of a content format, as a double
 * wrapped in a PdfNumber. Equality and hashing both run PdfDoubleComparer on the unwrapped values.
 */
using System;
using System.Collections.Generic;

namespace RalsaLin.Pdf.Content.GraphicsStateEntries;

internal sealed class ML : IPdfGraphicsStateEntryInfo
{
    public Objects.PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.MLEntryInfo;

    public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
    {
        // GetValueOrDefault passes an unset ML to the helper as 0.
        PdfFormatHelper.SetStrokeMiterLimit(provider, state.ML.GetValueOrDefault(), true);
    }

    public Objects.PdfBasicObject GetFormatValue(PdfContentFormat format)
    {
        return Objects.PdfNumber.Create(format.Stroke.MiterLimit);
    }

    public void SetFormatValue(PdfContentFormat format, Objects.PdfBasicObject value)
    {
        // The value is cast without resolving Direct, so anything that is not a PdfNumber throws
        // InvalidCastException.
        format.Stroke.MiterLimit = ((Objects.PdfNumber)value).Value;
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
