/*
 * Chooses, per key type, the dictionary entry that holds a node's key/value pairs and the comparer
 * that orders its keys: string keys use Names and integer keys use Nums. Any other key type throws
 * NotSupportedException from the static initializers when the type is first used.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf
{
    internal sealed class PdfTreeNode<TKey> : PdfTreeNode
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo EntriesEntryInfo = CreateEntriesEntryInfo();

        /// <summary>
        /// Shared by PdfTree for searching kids and entries and for matching keys in IndexOfItem.
        /// </summary>
        internal static readonly IComparer<TKey> Comparer = CreateComparer();

        static PdfDictionaryEntryInfo CreateEntriesEntryInfo()
        {
            Type type = typeof(TKey);
            if (type == typeof(PdfString))
                return new PdfDictionaryEntryInfo("Names", PdfValueTypes.Array, 97, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
            if (type == typeof(PdfInteger))
                return new PdfDictionaryEntryInfo("Nums", PdfValueTypes.Array, 99, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
            throw new NotSupportedException();
        }

        static IComparer<TKey> CreateComparer()
        {
            Type type = typeof(TKey);
            if (type == typeof(PdfString))
                return (IComparer<TKey>)(object)new PdfStringComparer();
            if (type == typeof(PdfInteger))
                return (IComparer<TKey>)(object)new PdfIntegerComparer();
            throw new NotSupportedException();
        }

        internal static PdfArray GetEntries(PdfDictionary node)
            => (PdfArray)node[EntriesEntryInfo];

        internal static void SetEntries(PdfDictionary node, PdfArray value)
            => node[EntriesEntryInfo] = value?.AsSettable(false);
    }
}
