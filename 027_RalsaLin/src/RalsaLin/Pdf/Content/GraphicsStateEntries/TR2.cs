/*
 * Maps the TR2 graphics-state entry to DeviceDependent.Transfer, the same slot TR uses, and pushes
 * it without checking TR, so TR2 wins when both are present. Values pass through unchanged and are
 * compared and hashed with their own Equals and GetHashCode.
 */
using System;

namespace RalsaLin.Pdf.Content.GraphicsStateEntries;

internal sealed class TR2 : IPdfGraphicsStateEntryInfo
{
    public Objects.PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.TR2EntryInfo;

    public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
    {
        PdfFormatHelper.SetDeviceDependentTransfer(provider, state.TR2, true);
    }

    public Objects.PdfBasicObject GetFormatValue(PdfContentFormat format)
    {
        return format.DeviceDependent.Transfer;
    }

    public void SetFormatValue(PdfContentFormat format, Objects.PdfBasicObject value)
    {
        format.DeviceDependent.Transfer = value;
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
