/*
 * Converts the stroke dash pattern of a content format to and from a two-element PDF array of the
 * form [dashArray phase]. Equality and hashing compare the dash lengths element by element and the
 * phase, with every number going through PdfDoubleComparer.
 */
using System;
using System.Collections.Generic;

namespace RalsaLin.Pdf.Content.GraphicsStateEntries;

internal sealed class D : IPdfGraphicsStateEntryInfo
{
    public Objects.PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.DEntryInfo;

    public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
    {
        PdfFormatHelper.SetStrokeDashPattern(provider, state.D.GetValueOrDefault(), true);
    }

    public Objects.PdfBasicObject GetFormatValue(PdfContentFormat format)
    {
        PdfLineDashPattern p = format.Stroke.DashPattern;

        var v = Objects.PdfArray.Create(2);
        // ToArray may return null, and an empty array then stands in, so the result always has the
        // [array phase] shape; for example, dashes 3 and 2 with phase 1 give [[3 2] 1].
        v.Add(p.ToArray() ?? Objects.PdfArray.Create());
        v.Add(Objects.PdfNumber.Create(p.Phase));

        return v;
    }

    public void SetFormatValue(PdfContentFormat format, Objects.PdfBasicObject value)
    {
        var v = (Objects.PdfArray)value;
        // Both elements are resolved through Direct, so indirect references inside the array are
        // accepted here.
        format.Stroke.DashPattern = PdfLineDashPattern.FromArray((Objects.PdfArray)v[0].Direct, ((Objects.PdfNumber)v[1].Direct).Value);
    }

    public bool Equals(Objects.PdfBasicObject x, Objects.PdfBasicObject y)
    {
        var rx = (Objects.PdfArray)x;
        var ry = (Objects.PdfArray)y;

        // Checks the phase first and then the dash lengths, through the private overload below,
        // which binds here because its PdfArray parameters match more closely.
        return PdfDoubleComparer.Default.Equals(((Objects.PdfNumber)rx[1]).Value, ((Objects.PdfNumber)ry[1]).Value)
            && Equals((Objects.PdfArray)rx[0], (Objects.PdfArray)ry[0]);
    }

    public int GetHashCode(Objects.PdfBasicObject obj)
    {
        var r = (Objects.PdfArray)obj;

        HashCode h = new();
        // Hashes each dash length in order and then the phase, so element order matters here just
        // as it does in Equals.
        foreach (Objects.PdfNumber n in (Objects.PdfArray)r[0])
        {
            h.Add(PdfDoubleComparer.Default.GetHashCode(n.Value));
        }

        h.Add(PdfDoubleComparer.Default.GetHashCode(((Objects.PdfNumber)r[1]).Value));

        return h.ToHashCode();
    }

    private static bool Equals(Objects.PdfArray x, Objects.PdfArray y)
    {
        if (x.Count != y.Count)
        {
            return false;
        }

        for (int i = 0; i < x.Count; i++)
        {
            if (!PdfDoubleComparer.Default.Equals(((Objects.PdfNumber)x[i]).Value, ((Objects.PdfNumber)y[i]).Value))
            {
                return false;
            }
        }

        return true;
    }
}
