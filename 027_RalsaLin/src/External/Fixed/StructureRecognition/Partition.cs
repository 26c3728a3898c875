/*
 * A contiguous window over a shared list, scored lazily by a subclass. CreateChildPartitions
 * slides a window of fixed size one item at a time, and every child addresses the same underlying
 * list by absolute offset.
 */
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using RalsaLin.Collections;

namespace External.Fixed.StructureRecognition
{
    internal abstract class Partition<T, P> where P : Partition<T, P>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly FixedSizeListSegment<T> segment;
        /// <summary>
        /// Null until Value is first read; it then caches the result, so CalculateValue runs once
        /// per instance.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double? value;

        public abstract P CreateChildPartition(int offset, int count);

        protected abstract double CalculateValue();

        protected Partition(IList<T> list)
        {
            this.segment = new FixedSizeListSegment<T>(list);
        }
        protected Partition(P parent, int offset, int count)
        {
            FixedSizeListSegment<T> segment = parent.segment;
            this.segment = new FixedSizeListSegment<T>(segment.List, offset, count);
        }

        public IList<T> Items
        {
            get { return segment; }
        }
        public T FirstItem
        {
            get { return segment.Count > 0 ? Items[0] : default(T); }
        }
        public T LastItem
        {
            get { return segment.Count > 0 ? Items[segment.Count - 1] : default(T); }
        }
        public int Offset
        {
            get { return segment.Offset; }
        }
        public int Count
        {
            get { return segment.Count; }
        }
        public double Value
        {
            get
            {
                if (value == null)
                {
                    value = CalculateValue();
                }
                return value.Value;
            }
        }

        /// <summary>
        /// Example: offset 4, count 5 and size 3 yield children at 4, 5 and 6. A size above the
        /// count yields none.
        /// </summary>
        public IEnumerable<P> CreateChildPartitions(int size)
        {
            for (int i = 0; i + size <= segment.Count; i++)
            {
                yield return CreateChildPartition(segment.Offset + i, size);
            }
        }
        /// <summary>
        /// Inclusive range; an empty segment shows an end one below its start.
        /// </summary>
        public override string ToString()
        {
            return string.Format(CultureInfo.InvariantCulture, "[{0} - {1}]", segment.Offset, segment.Offset + segment.Count - 1);
        }
    }
}
