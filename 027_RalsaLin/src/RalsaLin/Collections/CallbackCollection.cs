using System;
using System.Collections;
using System.Collections.Generic;

namespace RalsaLin.Collections
{
    /// <summary>
    /// Read-only list whose items and count come from the supplied callbacks, so it stores no
    /// elements itself.
    /// </summary>
    internal sealed class CallbackCollection<T> : IList<T>
    {
        private readonly Func<int, T> indexer;
        /// <summary>
        /// Because count is a delegate, it can change between calls, so nothing derived from it
        /// should be kept.
        /// </summary>
        private readonly Func<int> count;

        public CallbackCollection(Func<int, T> indexer, Func<int> count)
        {
            this.indexer = indexer ?? throw new ArgumentNullException(nameof(indexer));
            this.count = count ?? throw new ArgumentNullException(nameof(count));
        }

        public int Count
        {
            get
            {
                return count();
            }
        }

        /// <summary>
        /// Always read-only, so callers that respect ICollection&lt;T&gt; will not use the mutating
        /// members.
        /// </summary>
        public bool IsReadOnly { get { return true; } }

        public T this[int index]
        {
            get
            {
                if (index < 0 || index >= count())
                    throw new ArgumentOutOfRangeException(nameof(index));
                return indexer(index);
            }
            set { throw new NotSupportedException(); }
        }

        public IEnumerator<T> GetEnumerator()
        {
            for (var i = 0; i < count(); ++i)
            {
                yield return indexer(i);
            }
        }

        /// <summary>
        /// Forwards to the generic enumerator so both enumeration paths walk the same items.
        /// </summary>
        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }

        public int IndexOf(T item)
        {
            var comparer = EqualityComparer<T>.Default;
            for (var i = 0; i < count(); ++i)
            {
                if (comparer.Equals(indexer(i), item))
                    return i;
            }

            return -1;
        }

        public bool Contains(T item)
        {
            return IndexOf(item) >= 0;
        }

        public void CopyTo(T[] array, int arrayIndex)
        {
            for (var i = 0; i < count(); ++i)
            {
                array[arrayIndex + i] = indexer(i);
            }
        }

        public void Insert(int index, T item)
        {
            throw new NotSupportedException();
        }

        public void Add(T item)
        {
            throw new NotSupportedException();
        }

        public void RemoveAt(int index)
        {
            throw new NotSupportedException();
        }

        public bool Remove(T item)
        {
            throw new NotSupportedException();
        }

        public void Clear()
        {
            throw new NotSupportedException();
        }
    }
}
