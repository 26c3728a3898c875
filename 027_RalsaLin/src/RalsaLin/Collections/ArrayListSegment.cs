/*
 * Represents a read-only window of count items starting at offset in an ArrayList<T>, without
 * copying them. Reads go through the list's indexer, so later writes to the list show through the
 * segment. Indexing, Slice and the enumerator all turn segment-relative positions into list
 * positions by adding offset. Equality and hashing look only at the items inside the window,
 * compared one by one with an equality comparer, so segments over different lists or offsets are
 * equal when their items match.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Collections
{
    [DebuggerDisplay("Count = {Count}")]
    internal readonly struct ArrayListSegment<T> : IEquatable<ArrayListSegment<T>>, IEnumerable<T>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly ArrayList<T> list;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly int offset;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly int count;

        /// <summary>
        /// Stores the three values as given; nothing here checks that offset plus count stays
        /// within the list, so callers must keep that rule.
        /// </summary>
        internal ArrayListSegment([SuppressMessage("Microsoft.Design", "CA1062:Validate arguments of public methods", MessageId = "0", Justification = "Reviewed.")] ArrayList<T> list, int offset, int count)
        {
            this.list = list;
            this.offset = offset;
            this.count = count;
        }

        public int Count
        {
            get { return this.count; }
        }

        public T this[int index]
        {
            get
            {
                // The index is relative to the segment, so with offset 4, index 2 reads list[6];
                // it is not checked against Count here.
                return this.list[this.offset + index];
            }
        }

        public ArrayListSegment<T> Slice(int start, int length)
        {
            // start is relative to this segment, so slicing a segment at offset 4 with start 2
            // gives a segment at offset 6 of the same list; length is taken as given.
            return new ArrayListSegment<T>(this.list, this.offset + start, length);
        }

        #region IEquatable<ArrayListSegment<T>>

        public override bool Equals(object obj)
        {
            // Null or any other type gives false; a boxed segment is unboxed and compared by its
            // items.
            if (!(obj is ArrayListSegment<T> segment))
            {
                return false;
            }

            return this.Equals(segment);
        }

        public bool Equals(ArrayListSegment<T> other)
        {
            return this.Equals(other, EqualityComparer<T>.Default);
        }

        internal bool Equals(ArrayListSegment<T> other, IEqualityComparer<T> comparer)
        {
            // Different counts end the check at once; equal counts lead to a pairwise comparison
            // in order, and which list or offset each segment uses plays no part.
            if (other.count != this.count)
            {
                return false;
            }

            for (int i = 0; i < this.count; ++i)
            {
                if (!comparer.Equals(this[i], other[i]))
                {
                    return false;
                }
            }

            return true;
        }

        #endregion

        #region GetHashCode

        public override int GetHashCode()
        {
            return this.GetHashCode(EqualityComparer<T>.Default);
        }

        internal int GetHashCode(IEqualityComparer<T> comparer)
        {
            // An empty segment always hashes to 0, whatever list or offset it has.
            if (this.count == 0)
            {
                return 0;
            }
            else
            {
                // Each item's hash is folded in as hash*101 plus the next one, so item hashes 3
                // and 5 give 308 before the final mixing; the cast to uint keeps the remainder
                // non-negative and below 1000000007, so it fits in int.
                int hash = comparer.GetHashCode(this[0]);
                for (int i = 1; i < this.count; ++i)
                {
                    hash = hash * 101 + comparer.GetHashCode(this[i]);
                }

                // https://en.wikipedia.org/wiki/Universal_hashing
                return (int)((uint)(314159269 * hash) % 1000000007);
            }
        }

        #endregion

        #region String and Char - Reserved for future

        internal T[] ToArray()
        {
            // Copies only the window; an empty segment gets the shared empty array from the list
            // instead of a new one.
            return this.list.ToArray(this.offset, this.count);
        }

        internal static string ToString(ArrayListSegment<char> chars)
        {
            // Builds the string straight from the list's backing char array, reading count chars
            // from offset.
            return ArrayList<char>.ToString(chars.list, chars.offset, chars.count);
        }

        #endregion

        #region IEnumerable<T> Members

        /// <summary>
        /// Walks list positions from offset up to offset plus count, reading each one through the
        /// list indexer; Current is default before the first MoveNext and after the end.
        /// </summary>
        public struct Enumerator : IEnumerator<T>
        {
            private readonly ArrayList<T> list;
            private readonly int offsetToFirst;
            private readonly int offsetToAfterLast;
            private T current;
            private int nextIndex;

            internal Enumerator(ArrayListSegment<T> segment)
            {
                this.list = segment.list;
                this.offsetToFirst = segment.offset;
                this.offsetToAfterLast = segment.offset + segment.count;
                this.current = default;
                this.nextIndex = this.offsetToFirst;
            }

            public T Current
            {
                get
                {
                    return this.current;
                }
            }

            public bool MoveNext()
            {
                if (this.nextIndex >= this.offsetToAfterLast)
                {
                    this.current = default;
                    return false;
                }
                else
                {
                    this.current = this.list[this.nextIndex];
                    this.nextIndex++;
                    return true;
                }
            }

            Object System.Collections.IEnumerator.Current
            {
                get { return this.current; }
            }

            /// <summary>
            /// Goes back to the first position of the window so enumeration can start over.
            /// </summary>
            void System.Collections.IEnumerator.Reset()
            {
                this.current = default;
                this.nextIndex = this.offsetToFirst;
            }

            void IDisposable.Dispose()
            {
            }
        }

        #region GetEnumerator

        /// <summary>
        /// Returning the struct lets foreach on a segment avoid boxing; the interface versions
        /// below box a copy.
        /// </summary>
        public Enumerator GetEnumerator()
        {
            return new Enumerator(this);
        }

        IEnumerator<T> IEnumerable<T>.GetEnumerator()
        {
            return this.GetEnumerator();
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return this.GetEnumerator();
        }

        #endregion

        #endregion
    }
}
