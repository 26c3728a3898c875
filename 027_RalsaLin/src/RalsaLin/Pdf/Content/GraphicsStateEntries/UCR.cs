/*
 * Maps the UCR graphics-state entry to DeviceDependent.UndercolorRemoval and pushes it only when
 * UCR2 is null, because both handlers write the same slot.
 */
namespace RalsaLin.Pdf.Content.GraphicsStateEntries;

internal sealed class UCR : IPdfGraphicsStateEntryInfo
{
    public Objects.PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.UCREntryInfo;

    public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
    {
        if (state.UCR2 == null)
        {
            PdfFormatHelper.SetDeviceDependentUndercolorRemoval(provider, state.UCR, true);
        }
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
        // Compares by reference identity, unlike UCR2, which uses Equals, so distinct objects with
        // equal contents count as different.
        return (object)x == (object)y;
    }

    public int GetHashCode(Objects.PdfBasicObject obj)
    {
        return obj.GetHashCode();
    }
}
