/*
 * Maps the HT graphics-state entry to DeviceDependent.Halftone of a content format. The object is
 * stored unchanged, and values are compared and hashed with their own Equals and GetHashCode.
 */
using System;

namespace RalsaLin.Pdf.Content.GraphicsStateEntries;

internal sealed class HT : IPdfGraphicsStateEntryInfo
{
    public Objects.PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.HTEntryInfo;

    public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
    {
        PdfFormatHelper.SetDeviceDependentHalftone(provider, state.HT, true);
    }

    public Objects.PdfBasicObject GetFormatValue(PdfContentFormat format)
    {
        return format.DeviceDependent.Halftone;
    }

    public void SetFormatValue(PdfContentFormat format, Objects.PdfBasicObject value)
    {
        // Any PdfBasicObject is stored without a type check.
        format.DeviceDependent.Halftone = value;
    }

    public bool Equals(Objects.PdfBasicObject x, Objects.PdfBasicObject y)
    {
        return x.Equals(y);
    }

    public int GetHashCode(Objects.PdfBasicObject obj)
    {
        return obj.GetHashCode();
    }
}
