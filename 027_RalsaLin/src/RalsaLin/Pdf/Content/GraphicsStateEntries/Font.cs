/*
 * Maps the Font graphics-state entry, a [font size] pair, to the text font of a content format.
 * The state supplies the font and size together through GetFont. A read produces an array holding
 * the font's reference and its size, and a write expects that same shape. Equality uses the
 * identity of the first element plus the size compared through PdfDoubleComparer.
 */
using System;

namespace RalsaLin.Pdf.Content.GraphicsStateEntries;

internal sealed class Font : IPdfGraphicsStateEntryInfo
{
    public Objects.PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.FontEntryInfo;

    public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
    {
        state.GetFont(out Text.PdfBasicFont? font, out double size);

        PdfFormatHelper.SetTextFont(provider, font, size, true);
    }

    public Objects.PdfBasicObject? GetFormatValue(PdfContentFormat format)
    {
        var f = format.Text.GetFont(out double size);
        if (f != null)
        {
            var a = Objects.PdfArray.Create(2);
            // The first slot should hold an indirect reference, because SetFormatValue and
            // GetHashCode both cast it to PdfIndirectObject.
            a.Add(f.MakeIndirectIfPossible().IndirectOrSelf);
            a.Add(Objects.PdfNumber.Create(size));

            return a;
        }
        else
        {
            // When no font is set, null is returned, so the entry reads as absent rather than as
            // an array.
            return null;
        }
    }

    public void SetFormatValue(PdfContentFormat format, Objects.PdfBasicObject value)
    {
        var a = (Objects.PdfArray)value;
        // The size is resolved through Direct, but the font slot must already be an indirect
        // object whose value is a dictionary.
        format.Text.SetFont(Text.PdfBasicFont.FromDictionaryInternal((Objects.PdfDictionary)((Objects.PdfIndirectObject)a[0]).Value), ((Objects.PdfNumber)a[1].Direct).Value);
    }

    public bool Equals(Objects.PdfBasicObject x, Objects.PdfBasicObject y)
    {
        return Equals((Objects.PdfArray)x, (Objects.PdfArray)y);
    }

    public int GetHashCode(Objects.PdfBasicObject obj)
    {
        var r = (Objects.PdfArray)obj;

        return HashCode.Combine(((Objects.PdfIndirectObject)r[0]).GetHashCode(), PdfDoubleComparer.Default.GetHashCode(((Objects.PdfNumber)r[1]).Value));
    }

    private static bool Equals(Objects.PdfArray x, Objects.PdfArray y)
    {
        // The fonts match only if both arrays hold the very same reference object.
        return (object)x[0] == (object)y[0]
            && PdfDoubleComparer.Default.Equals(((Objects.PdfNumber)x[1]).Value, ((Objects.PdfNumber)y[1]).Value);
    }
}
