/*
 * Supplies the node-dictionary accessors and key orderings that PdfTree uses for lookups and
 * edits. The non-generic base reads and writes a node's Kids and Limits arrays and defines
 * byte-wise string and integer comparers. The generic subclass picks, from the key type, the leaf
 * entries key (Names for PdfString, Nums for PdfInteger) and the matching comparer.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Binary;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf;

internal abstract class PdfTreeNode
{
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo KidsEntryInfo = new("Kids", PdfValueTypes.Array, PdfVersion.All, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo LimitsEntryInfo = new("Limits", PdfValueTypes.Array, PdfVersion.All, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

    internal static PdfArray? GetKids(PdfDictionary node) => (PdfArray?)node[KidsEntryInfo];

    internal static void SetKids(PdfDictionary node, PdfArray? value) => node[KidsEntryInfo] = value?.AsSettable(false);

    internal static PdfArray? GetLimits(PdfDictionary node) => (PdfArray?)node[LimitsEntryInfo];

    internal static void SetLimits(PdfDictionary node, PdfArray? value) => node[LimitsEntryInfo] = value?.AsSettable(false);

    private protected sealed class PdfStringComparer : IComparer<PdfString>
    {
        /// <summary>
        /// Compares bytes up to the shorter length, and when those all match the shorter string
        /// sorts first; for ab against abc the result is 2 - 3 = -1.
        /// </summary>
        public int Compare(PdfString? x, PdfString? y)
        {
            int comparison = 0;
            ByteArraySegment xValue = x!.Value, yValue = y!.Value;
            for (int i = 0, length = Math.Min(xValue.Count, yValue.Count); i < length; ++i)
            {
                comparison = xValue[i] - yValue[i];
                if (comparison != 0)
                    break;
            }
            if (comparison == 0)
                comparison = x.Length - y.Length;
            return comparison;
        }
    }

    private protected sealed class PdfIntegerComparer : IComparer<PdfInteger>
    {
        /// <summary>
        /// The sign of the difference orders keys; for 3 and 8 it returns -5.
        /// </summary>
        public int Compare(PdfInteger? x, PdfInteger? y) => x!.Value - y!.Value;
    }
}

internal sealed class PdfTreeNode<TKey> : PdfTreeNode
{
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo EntriesEntryInfo = CreateEntriesEntryInfo();

    /// <summary>
    /// Only PdfString and PdfInteger keys are supported; any other TKey makes this throw while the
    /// type's static fields initialize.
    /// </summary>
    private static PdfDictionaryEntryInfo CreateEntriesEntryInfo()
    {
        Type keyType = typeof(TKey);
        if (keyType == typeof(PdfString))
            return new("Names", PdfValueTypes.Array, PdfVersion.All, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        else if (keyType == typeof(PdfInteger))
            return new("Nums", PdfValueTypes.Array, PdfVersion.AllNumberTrees, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        else
            throw new NotSupportedException();
    }

    internal static readonly IComparer<TKey> Comparer = CreateComparer();

    private static IComparer<TKey> CreateComparer()
    {
        Type keyType = typeof(TKey);
        if (keyType == typeof(PdfString))
            return (IComparer<TKey>)(object)new PdfStringComparer();
        else if (keyType == typeof(PdfInteger))
            return (IComparer<TKey>)(object)new PdfIntegerComparer();
        else
            throw new NotSupportedException();
    }

    internal static PdfArray? GetEntries(PdfDictionary node) => (PdfArray?)node[EntriesEntryInfo];

    internal static void SetEntries(PdfDictionary node, PdfArray? value) => node[EntriesEntryInfo] = value?.AsSettable(false);
}
