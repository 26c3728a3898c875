/*
 * Presents a window of count items starting at offset in an underlying list as an IList<T> whose
 * size cannot change. Indexer reads and writes go straight to the underlying list at offset +
 * index, so the segment and the list share storage and changes show in both. Add, Insert, Remove,
 * RemoveAt and Clear all throw NotSupportedException. Equality uses the list reference plus offset
 * and count, so copies of the struct compare equal.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;

namespace RalsaLin.Collections
{
    /// <summary>
    /// Represents a list segment that cannot be modified (but individual items may be changed).
    /// </summary>
    [DebuggerDisplay("Count = {Count}")]
    [DebuggerTypeProxy(typeof(CollectionDebugView<>))]
    internal struct FixedSizeListSegment<T> : IList<T>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly IList<T> list;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly int offset;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly int count;

        public FixedSizeListSegment(IList<T> list)
        {
            if (list == null)
                throw new ArgumentNullException("list");

            this.list = list;
            this.offset = 0;
            this.count = list.Count;
        }

        /// <summary>
        /// The window is checked against the list's size only here: a list of 10 with offset 7
        /// passes for count 3 (10 - 7 = 3) and throws ArgumentException for count 4.
        /// </summary>
        public FixedSizeListSegment(IList<T> list, int offset, int count)
        {
            if (list == null)
                throw new ArgumentNullException("list");
            if (offset < 0)
                throw new ArgumentOutOfRangeException("offset", "Non-negative number required.");
            if (count < 0)
                throw new ArgumentOutOfRangeException("count", "Non-negative number required.");
            if (list.Count - offset < count)
                throw new ArgumentException("Offset and length were out of bounds for the array " +
                    "or count is greater than the number of elements from index to the end of the source collection.");

            this.list = list;
            this.offset = offset;
            this.count = count;
        }

        public IList<T> List
        {
            get { return list; }
        }

        public int Offset
        {
            get { return offset; }
        }

        public int Count
        {
            get { return count; }
        }

        public override int GetHashCode()
        {
            // XORs the list's hash with offset and count, the same three parts that Equals
            // compares.
            return list.GetHashCode() ^ offset ^ count;
        }

        public override bool Equals(object obj)
        {
            if (!(obj is FixedSizeListSegment<T>))
                return false;
            return Equals((FixedSizeListSegment<T>)obj);
        }

        public bool Equals(FixedSizeListSegment<T> other)
        {
            // The lists are compared with == on the interface type, which is by reference, so
            // segments over equal but distinct lists differ.
            return other.list == list && other.offset == offset && other.count == count;
        }

        public static bool operator ==(FixedSizeListSegment<T> a, FixedSizeListSegment<T> b)
        {
            return a.Equals(b);
        }

        public static bool operator !=(FixedSizeListSegment<T> a, FixedSizeListSegment<T> b)
        {
            return !(a == b);
        }

        #region IList<T> implementation

        T IList<T>.this[int index]
        {
            get
            {
                // The index is checked against the segment, not the list, then shifted by offset;
                // with offset 5, index 2 reads list[7].
                if (index < 0 || index >= count)
                    throw new ArgumentOutOfRangeException("index");
                return list[offset + index];
            }
            set
            {
                if (index < 0 || index >= count)
                    throw new ArgumentOutOfRangeException("index");
                list[offset + index] = value;
            }
        }

        /// <summary>
        /// Returns a position relative to the segment, not the underlying list, or -1; Contains
        /// relies on this.
        /// </summary>
        private int IndexOf(T item)
        {
            // naive implementation - linear search
            var comparer = EqualityComparer<T>.Default;
            for (int i = 0; i < count; i++)
            {
                if (comparer.Equals(list[offset + i], item))
                    return i;
            }
            return -1;
        }

        int IList<T>.IndexOf(T item)
        {
            return this.IndexOf(item);
        }

        void IList<T>.Insert(int index, T item)
        {
            throw new NotSupportedException();
        }

        void IList<T>.RemoveAt(int index)
        {
            throw new NotSupportedException();
        }

        #endregion
        #region ICollection<T> implementation

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool ICollection<T>.IsReadOnly
        {
            // Reports false because items can still be replaced through the indexer, even though
            // the size is fixed.
            get { return false; }
        }

        void ICollection<T>.Add(T item)
        {
            throw new NotSupportedException();
        }

        void ICollection<T>.Clear()
        {
            throw new NotSupportedException();
        }

        bool ICollection<T>.Contains(T item)
        {
            return this.IndexOf(item) >= 0;
        }

        void ICollection<T>.CopyTo(T[] array, int arrayIndex)
        {
            if (array == null)
                throw new ArgumentNullException("array");
            if (arrayIndex < 0)
                throw new ArgumentOutOfRangeException("arrayIndex", arrayIndex, "arrayIndex is less than 0.");
            // The whole segment must fit before anything is written, so on failure the array is
            // left untouched.
            if (count > array.Length - arrayIndex)
                throw new ArgumentException("The number of elements in the source collection is greater " +
                    "than the available space from arrayIndex to the end of the destination array.");

            for (int i = 0; i < count; i++)
                array[arrayIndex + i] = list[offset + i];
        }

        bool ICollection<T>.Remove(T item)
        {
            throw new NotSupportedException();
        }

        #endregion
        #region IEnumerable<T> implementation

        /// <summary>
        /// Reads the list at each step, so writes made through the indexer during enumeration are
        /// seen.
        /// </summary>
        private IEnumerator<T> GetEnumerator()
        {
            for (int i = 0; i < count; i++)
                yield return list[offset + i];
        }

        IEnumerator<T> IEnumerable<T>.GetEnumerator()
        {
            return GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }

        #endregion
    }
}
