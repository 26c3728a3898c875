/*
 * Base types for CMaps, which turn byte codes into mapped values. The non-generic PdfCMap holds
 * the codespace ranges and uses them to find how many bytes the next code takes. PdfCMap<T> adds a
 * dictionary from byte codes to values. When a code or the ranges are missing locally, lookups
 * fall back along a chain of base CMaps supplied by subclasses. Subclasses supply the base only
 * through BaseCore; the generic and non-generic Base properties both route there.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using RalsaLin.Office.Pdf.Text;
using RalsaLin.Office.Text;
using RalsaLin.Office.Binary;
using RalsaLin.Office.Globalization;
using RalsaLin.Office.Globalization.Cldr;
using RalsaLin.Office.Collections;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Mathematics;
using RalsaLin.Office.Pdf.Content.Text.IO;
using RalsaLin.Office.Pdf.Filters;

namespace RalsaLin.Office.Pdf.Content.Text
{
    /// <summary>
    ///     Represents a character code mapping that converts multibyte encoded characters into an integer.
    /// </summary>
    internal abstract class PdfCMap
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly ByteArraySegmentRange[] codespaceRanges;

        protected PdfCMap(ByteArraySegmentRange[] codespaceRanges)
        {
            this.codespaceRanges = codespaceRanges;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public PdfCMap Base
        {
            get { return BaseCoreNonGeneric; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected abstract PdfCMap BaseCoreNonGeneric { get; }


        /// <summary>
        /// Returns the first non-null set of ranges found by walking up the base chain, and null
        /// when no CMap in the chain defines any.
        /// </summary>
        internal ByteArraySegmentRange[] CodespaceRanges
        {
            get
            {
                if (codespaceRanges != null)
                    return codespaceRanges;
                var basec = BaseCoreNonGeneric;
                if (basec != null)
                    return basec.CodespaceRanges;
                return null;
            }
        }

        public virtual int GetCodeLength(ref ByteArraySegment code)
        {
            var ranges = CodespaceRanges;
            // The ranges must be sorted by the same comparer, which orders them by length first.
            // For example, with ranges <00>-<80> and <8140>-<9FFC>, the code <8140> sorts after
            // the one-byte range and falls inside the two-byte range, so the search finds it and
            // the method returns 2.
            int i = ranges.BinarySearch(ref code, PdfCMapCodespaceRangeComparer.Instance);
            if (i < 0)
            {
                // On a miss, ~i is the insertion point, so the scan starts at the range just
                // before it and walks down. The method returns -1 if no range contains the code.
                i = ~i - 1;
                for (int j = i; j >= 0; j--)
                {
                    if (ranges[j].Contains(ref code))
                        return ranges[j].Count;
                }
                return -1;
            }
            return ranges[i].Count;
        }
    }

    /// <summary>
    ///     Represents a character code mapping that converts multibyte encoded characters into mapping target values.
    /// </summary>
    [SuppressMessage("Microsoft.Design", "CA1005:AvoidExcessiveParametersOnGenericTypes")]
    internal abstract class PdfCMap<T> : PdfCMap
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly IDictionary<ByteArraySegment, T> map;


        protected PdfCMap(ByteArraySegmentRange[] codespaceRanges, IDictionary<ByteArraySegment, T> map)
            : base(codespaceRanges)
        {
            this.map = map;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public new PdfCMap<T> Base
        {
            get { return BaseCore; }
        }

        /// <summary>
        /// Sealed so that the non-generic Base and CodespaceRanges always follow the same typed
        /// BaseCore chain.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected sealed override PdfCMap BaseCoreNonGeneric
        {
            get { return BaseCore; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected abstract PdfCMap<T> BaseCore { get; }


        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int Count
        {
            get { return map.Count; }
        }

        /// <summary>
        /// Checks the local map first and then recurses into the base CMap. A code defined in both
        /// resolves to the local value, and value is default(T) when nothing matches.
        /// </summary>
        public virtual bool TryGet(ref ByteArraySegment code, out T value)
        {
            if (map.TryGetValue(code, out value))
                return true;
            var basec = BaseCore;
            if (basec != null)
                return basec.TryGet(ref code, out value);
            value = default(T);
            return false;
        }
    }
}
