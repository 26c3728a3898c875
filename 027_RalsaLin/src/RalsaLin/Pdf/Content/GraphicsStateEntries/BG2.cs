/*
 * Bridges the BG2 graphics-state entry to DeviceDependent.BlackGeneration of a content format, the
 * same slot the BG handler uses. BG2 is pushed unconditionally, while BG gives way whenever BG2 is
 * present.
 */
using System;

namespace RalsaLin.Pdf.Content.GraphicsStateEntries;

internal sealed class BG2 : IPdfGraphicsStateEntryInfo
{
    public Objects.PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.BG2EntryInfo;

    public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
    {
        PdfFormatHelper.SetDeviceDependentBlackGeneration(provider, state.BG2, true);
    }

    public Objects.PdfBasicObject GetFormatValue(PdfContentFormat format)
    {
        return format.DeviceDependent.BlackGeneration;
    }

    public void SetFormatValue(PdfContentFormat format, Objects.PdfBasicObject value)
    {
        format.DeviceDependent.BlackGeneration = value;
    }

    public bool Equals(Objects.PdfBasicObject x, Objects.PdfBasicObject y)
    {
        // Unlike the BG handler, this compares with the objects' own Equals rather than by
        // reference identity.
        return x.Equals(y);
    }

    public int GetHashCode(Objects.PdfBasicObject obj)
    {
        return obj.GetHashCode();
    }
}
