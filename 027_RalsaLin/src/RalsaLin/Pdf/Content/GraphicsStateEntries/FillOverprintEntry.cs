/*
 * Class op maps the op graphics-state entry to DeviceDependent.OverprintFill of a content format.
 * A read turns the bool into the shared PdfBoolean.True or PdfBoolean.False instance, and a write
 * turns it back into a bool.
 */
using System.Collections.Generic;

namespace RalsaLin.Pdf.Content.GraphicsStateEntries;

internal sealed class op : IPdfGraphicsStateEntryInfo
{
    public Objects.PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.opEntryInfo;

    public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
    {
        // The OP handler also sets fill overprint, but only while op is null, so a present op
        // entry decides the fill value.
        PdfFormatHelper.SetDeviceDependentOverprintFill(provider, state.op.GetValueOrDefault(), true);
    }

    public Objects.PdfBasicObject GetFormatValue(PdfContentFormat format)
    {
        return format.DeviceDependent.OverprintFill ? Objects.PdfBoolean.True : Objects.PdfBoolean.False;
    }

    public void SetFormatValue(PdfContentFormat format, Objects.PdfBasicObject value)
    {
        format.DeviceDependent.OverprintFill = ((Objects.PdfBoolean)value).Value;
    }

    public bool Equals(Objects.PdfBasicObject x, Objects.PdfBasicObject y)
    {
        return ((Objects.PdfBoolean)x).Value == ((Objects.PdfBoolean)y).Value;
    }

    public int GetHashCode(Objects.PdfBasicObject obj)
    {
        return ((Objects.PdfBoolean)obj).GetHashCode();
    }
}
