/*
 * Holds the static accessors for the Kids and Limits entries of name and number tree node
 * dictionaries, together with the comparers that order string and integer keys. PdfTree reads Kids
 * to descend through the tree and Limits to choose a kid during lookups, and clears Kids when it
 * flattens a tree.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Office.Binary;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf
{
    internal abstract class PdfTreeNode
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo KidsEntryInfo = new PdfDictionaryEntryInfo("Kids", PdfValueTypes.Array, 97, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo LimitsEntryInfo = new PdfDictionaryEntryInfo("Limits", PdfValueTypes.Array, 97, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        internal static PdfArray GetKids(PdfDictionary node)
            => (PdfArray)node[KidsEntryInfo];

        internal static void SetKids(PdfDictionary node, PdfArray value)
            => node[KidsEntryInfo] = value?.AsSettable(false);

        internal static PdfArray GetLimits(PdfDictionary node)
            => (PdfArray)node[LimitsEntryInfo];

        internal static void SetLimits(PdfDictionary node, PdfArray value)
            => node[LimitsEntryInfo] = value?.AsSettable(false);

        private protected sealed class PdfStringComparer : IComparer<PdfString>
        {
            /// <summary>
            /// Compares byte by byte and returns the difference of the first unequal pair of bytes;
            /// when one string is a prefix of the other the length difference decides, so "ab"
            /// against "abc" gives 2 - 3 = -1.
            /// </summary>
            public int Compare(PdfString x, PdfString y)
            {
                int result = default;
                ByteArraySegment xValue = x.Value, yValue = y.Value;

                // Comparison by bytes according to PDF reference.
                for (int i = 0, end = Math.Min(xValue.Count, yValue.Count); i < end; i++)
                {
                    result = xValue[i] - yValue[i];
                    if (result != 0)
                        break;
                }

                // The shorter string, if initial, is less than the longer string.
                if (result == 0)
                    result = x.Length - y.Length;

                return result;
            }
        }

        private protected sealed class PdfIntegerComparer : IComparer<PdfInteger>
        {
            /// <summary>
            /// The difference of the two values gives the order, so 3 against 7 gives -4.
            /// </summary>
            public int Compare(PdfInteger x, PdfInteger y) => x.Value - y.Value;
        }
    }
}
