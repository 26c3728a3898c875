/*
 * Maps the TR graphics-state entry to DeviceDependent.Transfer, the slot the TR2 handler also
 * writes. Values pass through unchanged and are compared with their own Equals.
 */
using System;

namespace RalsaLin.Pdf.Content.GraphicsStateEntries;

internal sealed class TR : IPdfGraphicsStateEntryInfo
{
    public Objects.PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.TREntryInfo;

    public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
    {
        // TR is pushed only when TR2 is null, so a TR2 entry takes precedence over TR for the
        // transfer value.
        if (state.TR2 == null)
        {
            PdfFormatHelper.SetDeviceDependentTransfer(provider, state.TR, true);
        }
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
