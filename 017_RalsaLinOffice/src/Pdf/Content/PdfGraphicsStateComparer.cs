/*
 * Gives graphics states equality and hashing based on their dictionaries. Two states are equal
 * when their dictionaries have the same count, the same keys in the same enumeration order, and
 * equal values for every key found in the format helper's graphics-state entry table. Values under
 * keys missing from that table are not compared, and they are left out of the hash.
 */
namespace RalsaLin.Office.Pdf.Content
{
    using RalsaLin.Office.Pdf.Objects;
    using System;
    using System.Collections.Generic;

    internal sealed class PdfGraphicsStateComparer :
        IEqualityComparer<PdfGraphicsState>
    {
        public static PdfGraphicsStateComparer Instance = new PdfGraphicsStateComparer();

        private PdfGraphicsStateComparer()
        {
        }

        public bool Equals(PdfGraphicsState x, PdfGraphicsState y) =>
            Equals(x.dictionary, y.dictionary);

        public int GetHashCode(PdfGraphicsState obj)
        {
            var hashCode = new HashCode();
            // Only values of keys known to the entry table are hashed, in enumeration order, each
            // with its key's own hashing, so states that Equals treats as equal get the same hash.
            foreach (var entry in obj.dictionary)
            {
                if (PdfFormatHelper.graphicsStateEntries.TryGetValue(entry.Key, out var keyInfo))
                {
                    hashCode.Add(keyInfo.GetHashCode(entry.Value));
                }
            }
            return hashCode.ToHashCode();
        }

        private static bool Equals(PdfDictionary x, PdfDictionary y)
        {
            if (x.Count != y.Count)
            {
                return false;
            }
            return Equals(x.GetEnumerator(), y.GetEnumerator());
        }

        private static bool Equals(PdfDictionary.Enumerator x, PdfDictionary.Enumerator y)
        {
            // The non-short-circuit & advances both enumerators on every pass; since the counts
            // already match, both run out on the same pass.
            while (x.MoveNext() & y.MoveNext())
            {
                var xEntry = x.Current;
                var yEntry = y.Current;
                if (!xEntry.Key.Equals(yEntry.Key))
                {
                    return false;
                }
                if (PdfFormatHelper.graphicsStateEntries.TryGetValue(xEntry.Key, out var keyInfo) &&
                    !keyInfo.Equals(xEntry.Value, yEntry.Value))
                {
                    return false;
                }
            }
            return true;
        }
    }
}
