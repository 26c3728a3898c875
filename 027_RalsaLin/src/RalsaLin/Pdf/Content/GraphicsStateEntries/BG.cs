/*
 * Bridges the BG graphics-state entry to DeviceDependent.BlackGeneration of a content format,
 * passing the object through unchanged in both directions.
 */
namespace RalsaLin.Pdf.Content.GraphicsStateEntries;

internal sealed class BG : IPdfGraphicsStateEntryInfo
{
    public Objects.PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.BGEntryInfo;

    public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
    {
        // BG2 writes the same black-generation slot, so BG is pushed only when BG2 is null, and
        // BG2 takes precedence when both are present.
        if (state.BG2 == null)
        {
            PdfFormatHelper.SetDeviceDependentBlackGeneration(provider, state.BG, true);
        }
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
        // Compares by reference identity, so two distinct objects with equal contents do not
        // match.
        return (object)x == (object)y;
    }

    public int GetHashCode(Objects.PdfBasicObject obj)
    {
        return obj.GetHashCode();
    }
}
