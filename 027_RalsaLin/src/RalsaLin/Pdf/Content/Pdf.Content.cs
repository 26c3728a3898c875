/*
 * Compares graphics states by their dictionaries. Two states match when they have the same number
 * of entries, the same keys in the same enumeration order, and equal values for every key known to
 * graphicsStateEntries. Values of unknown keys are ignored, and the hash likewise combines only
 * the known entries.
 */
namespace RalsaLin.Pdf.Content;
internal sealed class PdfGraphicsStateComparer : System.Collections.Generic.IEqualityComparer<PdfGraphicsState>
{
    private PdfGraphicsStateComparer()
    {
    }
    public bool Equals(PdfGraphicsState x, PdfGraphicsState y)
    {
        return Equals(x.dictionary, y.dictionary);
    }
    public int GetHashCode(PdfGraphicsState obj)
    {
        var hashCode = new System.HashCode();

        foreach (var entry in obj.dictionary)
        {
            if (PdfFormatHelper.graphicsStateEntries.TryGetValue(entry.Key, out var entryInfo))
            { hashCode.Add(entryInfo.GetHashCode(entry.Value)); }
        }
        return hashCode.ToHashCode();
    }
    private static bool Equals(RalsaLin.Pdf.Objects.PdfDictionary x, RalsaLin.Pdf.Objects.PdfDictionary y)
    {
        if (x.Count != y.Count)
        { return false; }
        return Equals(x.GetEnumerator(), y.GetEnumerator());
    }

    private static bool Equals(RalsaLin.Pdf.Objects.PdfDictionary.Enumerator x, RalsaLin.Pdf.Objects.PdfDictionary.Enumerator y)
    {
        // The single & advances both enumerators every time; because the counts were checked
        // first, they finish together.
        while (x.MoveNext() & y.MoveNext())
        {
            var entryX = x.Current;
            var entryY = y.Current;

            if (!entryX.Key.Equals(entryY.Key))
            { return false; }
            if (PdfFormatHelper.graphicsStateEntries.TryGetValue(entryX.Key, out var entryInfo)
                && !entryInfo.Equals(entryX.Value, entryY.Value))
            { return false; }
        }
        return true;
    }

    public static PdfGraphicsStateComparer Instance = new();
}
