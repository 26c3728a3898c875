/*
 * Maps the RI graphics-state entry to the rendering intent of a content format. A read returns the
 * intent's underlying Value, and a write wraps the incoming PdfName in a new
 * PdfColorRenderingIntent. Equality compares the names.
 */
using System;
using System.Collections.Generic;

namespace RalsaLin.Pdf.Content.GraphicsStateEntries;

internal sealed class RI : IPdfGraphicsStateEntryInfo
{
    public Objects.PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.RIEntryInfo;

    public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
    {
        // GetValueOrDefault passes an unset RI as the default value of its struct type.
        PdfFormatHelper.SetDeviceIndependentRenderingIntent(provider, state.RI.GetValueOrDefault(), true);
    }

    public Objects.PdfBasicObject GetFormatValue(PdfContentFormat format)
    {
        return format.DeviceIndependent.RenderingIntent.Value;
    }

    public void SetFormatValue(PdfContentFormat format, Objects.PdfBasicObject value)
    {
        // Throws InvalidCastException for anything other than a PdfName.
        format.DeviceIndependent.RenderingIntent = new Colors.PdfColorRenderingIntent((Objects.PdfName)value);
    }

    public bool Equals(Objects.PdfBasicObject x, Objects.PdfBasicObject y)
    {
        return ((Objects.PdfName)x).Equals((Objects.PdfName)y);
    }

    public int GetHashCode(Objects.PdfBasicObject obj)
    {
        return obj.GetHashCode();
    }
}
