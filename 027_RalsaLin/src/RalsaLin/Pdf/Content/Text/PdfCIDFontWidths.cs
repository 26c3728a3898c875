/*
 * Maps CIDs to horizontal widths, filled either by parsing W or through Add, and turns them back
 * into PDF form. ToDefaultWidth finds a single shared width for DW, and ToArray writes one "cid
 * [width]" group per entry for W.
 */
using System.Collections.Generic;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content.Text
{
    internal sealed class PdfCIDFontWidths
    {
        private readonly Dictionary<int, double> dictionary;

        internal int Count => dictionary.Count;

        public double this[int cid]
        {
            get
            {
                if (!dictionary.TryGetValue(cid, out double value))
                {
                    return double.NaN;
                }

                return value;
            }
        }

        public PdfCIDFontWidths(Dictionary<int, double> dictionary)
        {
            this.dictionary = dictionary;
        }

        internal PdfCIDFontWidths()
            : this(new Dictionary<int, double>())
        {
        }

        /// <summary>
        /// Throws when the CID is already present, as Dictionary.Add does for a duplicate key.
        /// </summary>
        internal void Add(int cid, double width)
        {
            dictionary.Add(cid, width);
        }

        /// <summary>
        /// Returns the shared width only when all entries are equal: {1:500, 2:500} gives 500,
        /// while {1:500, 2:600} gives null, and so does an empty table.
        /// </summary>
        internal double? ToDefaultWidth()
        {
            double value;
            if (dictionary.Count > 0)
            {
                using (Dictionary<int, double>.ValueCollection.Enumerator enumerator = dictionary.Values.GetEnumerator())
                {
                    enumerator.MoveNext();
                    value = enumerator.Current;
                    while (enumerator.MoveNext())
                    {
                        if (enumerator.Current != value)
                        {
                            return null;
                        }
                    }
                    return value;
                }
            }
            return null;
        }

        /// <summary>
        /// Writes each entry as its own group, so {3:500, 4:600} becomes [3 [500] 4 [600]], in the
        /// dictionary's enumeration order; consecutive CIDs are not merged.
        /// </summary>
        internal PdfArray ToArray()
        {
            PdfArray pdfArray = PdfArray.Create(dictionary.Count * 2);
            foreach (KeyValuePair<int, double> item in dictionary)
            {
                PdfArray pdfArray2 = PdfArray.Create(1);
                pdfArray2.Add(PdfNumber.Create(item.Value));
                pdfArray.Add(PdfInteger.Create(item.Key));
                pdfArray.Add(pdfArray2);
            }
            return pdfArray;
        }
    }
}
