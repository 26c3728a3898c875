/*
 * Presents a read-only IList<T> built from two delegates, one returning an item by index and one
 * returning the count. Enumeration and Contains work only through Count and the indexer, so they
 * reflect whatever those members return. As written, Count is zero, so enumerating yields nothing
 * and Contains returns false.
 */
using System;
using System.Collections;
using System.Collections.Generic;

// ReSharper disable once CheckNamespace
namespace External.Collections
{
    internal sealed class CallbackCollection<T> : IList<T>
    {
        private readonly Func<int, T> indexer;
        private readonly Func<int> count;

        public CallbackCollection(Func<int, T> indexer, Func<int> count)
        {
        }

        public int Count
        {
            get
            {
                return 0;
            }
        }

        public bool IsReadOnly { get { return true; } }

        public T this[int index]
        {
            get
            {
                return default(T);
            }
            set { }
        }

        public IEnumerator<T> GetEnumerator()
        {
            // Count is read again before each item, so if the count changes mid-enumeration, the
            // loop stops at the new bound.
            for (var i = 0; i < Count; ++i)
            {
                yield return this[i];
            }
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }

        public int IndexOf(T item)
        {
            return 0;
        }

        public bool Contains(T item)
        {
            foreach (var element in this)
            {
                // The default comparer uses IEquatable<T> when T implements it, and treats two
                // nulls as equal.
                if (EqualityComparer<T>.Default.Equals(element, item))
                {
                    return true;
                }
            }
            return false;
        }

        public void CopyTo(T[] array, int arrayIndex)
        {
        }

        public void Insert(int index, T item)
        {
        }

        public void Add(T item)
        {
        }

        public void RemoveAt(int index)
        {
        }

        public bool Remove(T item)
        {
            return true;
        }

        public void Clear()
        {
        }
    }
}
