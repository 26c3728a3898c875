/*
 * Maps the OP graphics-state entry to stroke overprint and, when no op entry is present, to fill
 * overprint as well. Reads and writes through PdfContentFormat touch only OverprintStroke.
 */
using System.Collections.Generic;

namespace RalsaLin.Pdf.Content.GraphicsStateEntries;

internal sealed class OP : IPdfGraphicsStateEntryInfo
{
    public Objects.PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.OPEntryInfo;

    public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
    {
        var v = state.OP.GetValueOrDefault();

        PdfFormatHelper.SetDeviceDependentOverprintStroke(provider, v, true);
        
        // When op is set, the op handler supplies fill overprint and OP does not override it; for
        // example, OP true with op false sets stroke overprint to true and leaves fill to the op
        // handler.
        if (state.op == null)
        {
            PdfFormatHelper.SetDeviceDependentOverprintFill(provider, v, true);
        }
    }

    public Objects.PdfBasicObject GetFormatValue(PdfContentFormat format)
    {
        return format.DeviceDependent.OverprintStroke ? Objects.PdfBoolean.True : Objects.PdfBoolean.False;
    }

    public void SetFormatValue(PdfContentFormat format, Objects.PdfBasicObject value)
    {
        format.DeviceDependent.OverprintStroke = ((Objects.PdfBoolean)value).Value;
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
