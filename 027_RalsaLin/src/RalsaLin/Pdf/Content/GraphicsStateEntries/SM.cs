/*
 * Maps the SM graphics-state entry to DeviceDependent.Smoothness, where NaN marks an unset value.
 * A read reports NaN as a missing entry and any other value as a PdfNumber, and comparisons go
 * through PdfDoubleComparer.
 */
using System;
using System.Collections.Generic;

namespace RalsaLin.Pdf.Content.GraphicsStateEntries;

internal sealed class SM : IPdfGraphicsStateEntryInfo
{
    public Objects.PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.SMEntryInfo;

    public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
    {
        // GetValueOrDefault passes an unset SM to the helper as 0, not as NaN.
        PdfFormatHelper.SetDeviceDependentSmoothness(provider, state.SM.GetValueOrDefault(), true);
    }

    public Objects.PdfBasicObject? GetFormatValue(PdfContentFormat format)
    {
        var sm = format.DeviceDependent.Smoothness;
        // The test uses double.IsNaN because NaN never equals itself under ==.
        if (double.IsNaN(sm))
        {
            return null;
        }
        else
        {
            return Objects.PdfNumber.Create(sm);
        }
    }

    public void SetFormatValue(PdfContentFormat format, Objects.PdfBasicObject value)
    {
        format.DeviceDependent.Smoothness = ((Objects.PdfNumber)value).Value;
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
