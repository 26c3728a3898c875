/*
 * Maps the OPM graphics-state entry to DeviceDependent.OverprintMode, an integer carried as a
 * PdfInteger, and compares the raw integer values directly.
 */
using System.Collections.Generic;

namespace RalsaLin.Pdf.Content.GraphicsStateEntries;

internal sealed class OPM : IPdfGraphicsStateEntryInfo
{
    public Objects.PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.OPMEntryInfo;

    public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
    {
        // GetValueOrDefault passes an unset OPM to the helper as 0.
        PdfFormatHelper.SetDeviceDependentOverprintMode(provider, state.OPM.GetValueOrDefault(), true);
    }

    public Objects.PdfBasicObject GetFormatValue(PdfContentFormat format)
    {
        return Objects.PdfInteger.Create(format.DeviceDependent.OverprintMode);
    }

    public void SetFormatValue(PdfContentFormat format, Objects.PdfBasicObject value)
    {
        format.DeviceDependent.OverprintMode = ((Objects.PdfInteger)value).Value;
    }

    public bool Equals(Objects.PdfBasicObject x, Objects.PdfBasicObject y)
    {
        return ((Objects.PdfInteger)x).Value == ((Objects.PdfInteger)y).Value;
    }

    public int GetHashCode(Objects.PdfBasicObject obj)
    {
        // The integer serves as its own hash, so equal modes always hash alike; for example, mode
        // 1 hashes to 1.
        return ((Objects.PdfInteger)obj).Value;
    }
}
