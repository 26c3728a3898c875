/*
 * Maps the UCR2 graphics-state entry to DeviceDependent.UndercolorRemoval, the slot UCR also uses.
 * It is pushed unconditionally, so it takes precedence over UCR.
 */
using System;

namespace RalsaLin.Pdf.Content.GraphicsStateEntries;

internal sealed class UCR2 : IPdfGraphicsStateEntryInfo
{
    public Objects.PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.UCR2EntryInfo;

    public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
    {
        PdfFormatHelper.SetDeviceDependentUndercolorRemoval(provider, state.UCR2, true);
    }

    public Objects.PdfBasicObject GetFormatValue(PdfContentFormat format)
    {
        return format.DeviceDependent.UndercolorRemoval;
    }

    public void SetFormatValue(PdfContentFormat format, Objects.PdfBasicObject value)
    {
        format.DeviceDependent.UndercolorRemoval = value;
    }

    public bool Equals(Objects.PdfBasicObject x, Objects.PdfBasicObject y)
    {
        // Equality and hashing defer to the objects' own Equals and GetHashCode rather than to
        // reference identity.
        return x.Equals(y);
    }

    public int GetHashCode(Objects.PdfBasicObject obj)
    {
        return obj.GetHashCode();
    }
}
