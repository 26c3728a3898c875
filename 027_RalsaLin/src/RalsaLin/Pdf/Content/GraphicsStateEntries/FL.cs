/*
 * Maps the FL graphics-state entry to DeviceDependent.Flatness of a content format, wrapping the
 * double in a PdfNumber on read and unwrapping it on write. Equality and hashing both go through
 * PdfDoubleComparer instead of exact double comparison.
 */
using System;
using System.Collections.Generic;

namespace RalsaLin.Pdf.Content.GraphicsStateEntries;

internal sealed class FL : IPdfGraphicsStateEntryInfo
{
    public Objects.PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.FLEntryInfo;

    public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
    {
        // GetValueOrDefault passes an unset FL to the helper as 0.
        PdfFormatHelper.SetDeviceDependentFlatness(provider, state.FL.GetValueOrDefault(), true);
    }

    public Objects.PdfBasicObject GetFormatValue(PdfContentFormat format)
    {
        return Objects.PdfNumber.Create(format.DeviceDependent.Flatness);
    }

    public void SetFormatValue(PdfContentFormat format, Objects.PdfBasicObject value)
    {
        // The cast to PdfNumber throws InvalidCastException for any other object type.
        format.DeviceDependent.Flatness = ((Objects.PdfNumber)value).Value;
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
