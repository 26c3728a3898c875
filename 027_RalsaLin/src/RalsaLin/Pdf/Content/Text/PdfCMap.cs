using System;
using System.Diagnostics;
using RalsaLin.Binary;
using RalsaLin.Collections;

namespace RalsaLin.Pdf.Content.Text
{
    /// <summary>
    /// Base type for CMaps that split byte strings into codes by codespace range and may inherit
    /// ranges and mappings from a base CMap.
    /// </summary>
    internal abstract class PdfCMap
    {
        #region Fields

        /// <summary>
        /// Represents the codespace ranges of this CMap.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly ByteArraySegmentRange[] codespaceRanges;

        #endregion

        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="PdfCMap"/> class.
        /// </summary>
        /// <param name="codespaceRanges">The codespace ranges.</param>
        protected PdfCMap(ByteArraySegmentRange[] codespaceRanges) => this.codespaceRanges = codespaceRanges;

        #endregion

        #region Properties

        /// <summary>
        /// <para>Gets what this CMap base on, or <see langword="null"/> if this CMap is a standalone CMap.</para>
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public PdfCMap Base => this.BaseCoreNonGeneric;

        /// <summary>
        /// Gets the codespace ranges in this CMap or this CMap's base,
        /// or <see langword="null"/> if there is not codespace ranges.
        /// </summary>
        internal ByteArraySegmentRange[] CodespaceRanges
        {
            get
            {
                // Own ranges take precedence over the base's even if both are present; only null
                // falls through.
                if (this.codespaceRanges != null)
                    return this.codespaceRanges;
                var @base = this.BaseCoreNonGeneric;
                // Walks the base chain until some CMap has ranges; null if none of them does.
                return @base?.CodespaceRanges;
            }
        }

        /// <summary>
        /// <para>Gets the base CMap as <see cref="PdfCMap"/>.</para>
        /// <para>In the non-generic-class implementation, this can return <see langword="null"/>.</para>
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected abstract PdfCMap BaseCoreNonGeneric { get; }

        #endregion

        #region Methods

        /// <summary>
        /// Returns the length in bytes of the specified <see cref="ByteArraySegment"/>.
        /// </summary>
        /// <param name="code">The code as a <see cref="ByteArraySegment"/>.</param>
        /// <returns>The length in byte of the specified <see cref="ByteArraySegment"/>, or -1 if cannot be determined.</returns>
        public virtual Int32 GetCodeLength(ref ByteArraySegment code)
        {
            // Ranges must be sorted by the range comparer for the binary search to be meaningful;
            // a null result here gives -1.
            var ranges = this.CodespaceRanges;
            if (ranges == null)
                return -1;
            Int32 position = ranges.BinarySearch(ref code, PdfCMapCodespaceRangeComparer.Instance);
            if (position < 0)
            {
                // On a miss, searching backwards from the nearest smaller range catches ranges the
                // comparer ordered before the code but which still contain it.
                position = ~position - 1; // Get the index of the closest number smaller than the number.
                for (Int32 index = position;
                     index >= 0;
                     index--)
                {
                    if (ranges[index].Contains(ref code))
                        return ranges[index].Count;
                }
                // -1 means no codespace range matches, so the caller cannot tell how many bytes
                // the code uses.
                return -1;
            }
            // The code length is the byte count of the matched range, e.g. a two-byte range gives
            // 2.
            return ranges[position].Count;
        }

        #endregion
    }

    /// <summary>
    /// Typed CMap whose own map is searched before the base chain.
    /// </summary>
    internal abstract class PdfCMap<T> : PdfCMap
    {
        #region Fields

        /// <summary>
        /// Contains the mapped values identified by the code.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly System.Collections.Generic.IDictionary<ByteArraySegment, T> map;

        #endregion

        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="PdfCMap{T}"/> class.
        /// </summary>
        /// <param name="codespaceRanges">The codespace ranges.</param>
        /// <param name="map">A map to map single-byte or multi-byte <see cref="ByteArraySegment"/> code to a <typeparamref name="T"/>.</param>
        protected PdfCMap(ByteArraySegmentRange[] codespaceRanges, System.Collections.Generic.IDictionary<ByteArraySegment, T> map)
            : base(codespaceRanges)
        {
            this.map = map;
        }

        #endregion

        #region Properties

        /// <summary>
        /// Gets what this CMap base on, or <see langword="null"/> if this CMap is a standalone CMap.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public new PdfCMap<T> Base => this.BaseCore;

        /// <summary>
        /// <para>Gets the base CMap as a typed instance.</para>
        /// <para>In the generic-class implementation, this can return <see langword="null"/>.</para>
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected abstract PdfCMap<T> BaseCore { get; }

        /// <summary>
        /// <para>Gets the base CMap as <see cref="PdfCMap"/>.</para>
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected sealed override PdfCMap BaseCoreNonGeneric => this.BaseCore;

        #endregion

        #region Methods

        /// <summary>
        /// Tries to get the value that the specified code is mapped.
        /// </summary>
        /// <param name="code">The code to search.</param>
        /// <param name="value">A value which the specified code is mapped.</param>
        /// <returns><see langword="true"/> if and only if a value is mapped to the specified code.</returns>
        public virtual bool TryGet(ref ByteArraySegment code, out T value)
        {
            // Own entries shadow the base's for the same code.
            if (this.map.TryGetValue(code, out value))
                return true;
            var @base = this.BaseCore;
            if (@base != null)
                return @base.TryGet(ref code, out value);
            // Reached only when the whole base chain has no entry for the code.
            value = default;
            return false;
        }

        #endregion

        #region Properties

        /// <summary>
        /// Gets the number of mapped codes in this CMap only.
        /// This ignores the codes in the base CMap.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal Int32 Count => this.map.Count;

        #endregion
    }

    /// <summary>
    /// Orders codespace ranges first by byte count, then byte by byte; overlapping ranges compare
    /// equal.
    /// </summary>
    internal sealed class PdfCMapCodespaceRangeComparer :
        IComparerRef<ByteArraySegmentRange, ByteArraySegmentRange>,
        System.Collections.Generic.IComparer<ByteArraySegmentRange>,
        IComparerRef<ByteArraySegmentRange, ByteArraySegment>
    {
        public static readonly PdfCMapCodespaceRangeComparer Instance = new PdfCMapCodespaceRangeComparer();

        private PdfCMapCodespaceRangeComparer() { }

        /// <summary>
        /// Compares the specified <see cref="ByteArraySegmentRange"/> and check if two <see cref="ByteArraySegmentRange"/> are overlapped.
        /// </summary>
        /// <param name="item">The item.</param>
        /// <param name="value">The value.</param>
        public Int32 Compare(ref ByteArraySegmentRange item, ref ByteArraySegmentRange value)
        {
            // Shorter ranges sort before longer ones, so one-byte and two-byte ranges never
            // compare equal.
            Int32 count = item.Count;
            Int32 countCompare = count - value.Count;
            if (countCompare != 0)
                return countCompare;

            // Ranges are compared per byte position; any position where the two do not overlap
            // decides the order.
            for (Int32 index = 0; index < count; index++)
            {
                Int32 itemEndValue = item.End[index];
                Int32 valueStartValue = value.Start[index];
                if (itemEndValue < valueStartValue)
                    return -1;
                Int32 itemStartValue = item.Start[index];
                Int32 valueEndValue = value.End[index];
                if (valueEndValue < itemStartValue)
                    return 1;
            }

            // Every byte position overlaps, so the ranges are treated as equal.
            return 0;
        }

        public Int32 Compare(ByteArraySegmentRange x, ByteArraySegmentRange y) => this.Compare(ref x, ref y);

        /// <summary>
        /// <para>Compares the specified <see cref="ByteArraySegmentRange"/> to the specified <see cref="ByteArraySegment"/> and check if <see cref="ByteArraySegmentRange"/> contains the specified <see cref="ByteArraySegment"/>.</para>
        /// </summary>
        /// <param name="item">The item.</param>
        /// <param name="value">The value.</param>
        public Int32 Compare(ref ByteArraySegmentRange item, ref ByteArraySegment value)
        {
            // A code of a different length than the range never matches it; the sign gives its
            // order by length.
            Int32 count = item.Count;
            Int32 countCompare = count - value.Count;
            if (countCompare != 0)
            {
                return countCompare;
            }

            // Lexicographic check against the range start: a smaller leading byte means the code
            // lies below the range.
            for (Int32 index = 0; index < count; index++)
            {
                Byte valueValue = value[index];
                Int32 itemStartValue = item.Start[index];
                if (valueValue < itemStartValue)
                    return 1;
                if (valueValue > itemStartValue)
                    break;
            }

            // Lexicographic check against the range end: a larger leading byte means the code lies
            // above the range.
            for (Int32 index = 0; index < count; index++)
            {
                Byte valueValue = value[index];
                Int32 itemEndValue = item.End[index];
                if (valueValue > itemEndValue)
                    return -1;
                if (valueValue < itemEndValue)
                    break;
            }

            // The code lies between start and end inclusive.
            return 0;
        }
    }
}
