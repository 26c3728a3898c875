using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Collections
{
    /// <summary>
    /// Extension helpers for dictionaries and lists used across the collections.
    /// </summary>
    internal static class CollectionsHelper
    {
        #region IDictionary

        /// <summary>
        /// Sets item value and returns new immutable dictionary with the new value.
        /// </summary>
        /// <typeparam name="TKey">Type of the key</typeparam>
        /// <typeparam name="TValue">Type of the value</typeparam>
        [SuppressMessage("Microsoft.Design", "CA1033:InterfaceMethodsShouldBeCallableByChildTypes", Justification = "Internal only. Performance is more important.")]
        public static IDictionary<TKey, TValue> SetValueImmutable<TKey, TValue>(this IDictionary<TKey, TValue> immutableDictionary, TKey key, TValue value)
        {
            // Copy-on-write: the source dictionary is not changed, and the copy uses the default
            // key comparer, not the source's comparer.
            return new Dictionary<TKey, TValue>(immutableDictionary) { [key] = value };
        }

        /// <summary>
        /// Lookup an item in index dictionary. If this is a new entry, then add it. 
        /// </summary>
        public static TKeyValue GetOrAdd<TKeyValue>(this IDictionary<TKeyValue, TKeyValue> dictionary, TKeyValue key)
        {
            TKeyValue value;

            // Interning: the first key stored wins, and later equal keys return that stored
            // instance.
            if (!dictionary.TryGetValue(key, out value))
            {
                // ReSharper disable once RedundantAssignment
                dictionary.Add(key, value = key);
            }

            return value;
        }
        #endregion

        #region IList

        /// <summary>
        /// Moves item within the list.
        /// </summary>
        /// <typeparam name="T">Type of the item</typeparam>
        /// <param name="oldIndex">Index of the item to be moved.</param>
        /// <param name="newIndex">Target index.</param>
        [SuppressMessage("Microsoft.Design", "CA1033:InterfaceMethodsShouldBeCallableByChildTypes", Justification = "Internal only. Performance is more important.")]
        public static void Move<T>(this IList<T> list, int oldIndex, int newIndex)
        {
            if (newIndex == oldIndex)
            {
                return;
            }

            T value = list[oldIndex];

            // Shifts the items in between by one toward oldIndex, then puts the value down. For
            // example, moving from 1 to 3 in {a,b,c,d} gives {a,c,d,b}.
            if (newIndex > oldIndex)
            {
                for (int i = oldIndex; i < newIndex; i++)
                {
                    list[i] = list[i + 1];
                }
            }
            else
            {
                for (int i = oldIndex; i > newIndex; i--)
                {
                    list[i] = list[i - 1];
                }
            }

            list[newIndex] = value;
        }

        /// <summary>
        /// Searches a sorted list for a specified value. Searches only in range
        /// <paramref name="index">index</paramref>, <paramref name="index">index</paramref>+<paramref name="length">length</paramref>-1.
        /// When the value is not found, returns bitwise complement of the insertion index.
        /// </summary>
        public static int BinarySearch<T>(this IList<T> list, int index, int length, T value, IComparer<T> comparer)
        {
            int lo = index;
            // hi is inclusive; a length of zero skips the loop and returns ~index.
            int hi = index + length - 1;

            while (lo <= hi)
            {
                int i = lo + ((hi - lo) >> 1);
                int order = comparer.Compare(list[i], value);

                if (order == 0)
                {
                    return i;
                }

                if (order < 0)
                {
                    lo = i + 1;
                }
                else
                {
                    hi = i - 1;
                }
            }

            // Not found: ~lo, where lo is the insertion point inside the searched range.
            return ~lo;
        }

        /// <summary>
        /// Searches a sorted list for a specified value. Searches only in range
        /// <paramref name="index">index</paramref>, <paramref name="index">index</paramref>+<paramref name="length">length</paramref>-1.
        /// When the value is not found, returns bitwise complement of the insertion index.
        /// </summary>
        public static int BinarySearch<T>(this IList<T> list, int index, int length, T value, Comparison<T> comparison)
        {
            int lo = index;
            // Same contract as the comparer overload, but takes a delegate.
            int hi = index + length - 1;

            while (lo <= hi)
            {
                int i = lo + ((hi - lo) >> 1);
                int order = comparison.Invoke(list[i], value);

                if (order == 0)
                {
                    return i;
                }

                if (order < 0)
                {
                    lo = i + 1;
                }
                else
                {
                    hi = i - 1;
                }
            }

            return ~lo;
        }

        /// <summary>
        /// Searches a sorted list for a specified value.
        /// When the value is not found, returns bitwise complement of the insertion index.
        /// </summary>
        public static int BinarySearch<T>(this IList<T> list, T value)
        {
            return list.BinarySearch(0, list.Count, value, Comparer<T>.Default);
        }

        /// <summary>
        /// Searches a sorted list for a specified value.
        /// When the value is not found, returns bitwise complement of the insertion index.
        /// </summary>
        public static int BinarySearch<T>(this IList<T> list, T value, Comparison<T> comparison)
        {
            return list.BinarySearch(0, list.Count, value, comparison);
        }

        /// <summary>
        /// Creates enumerable to iterate over specified range of the list.
        /// </summary>
        [SuppressMessage("Microsoft.Design", "CA1033:InterfaceMethodsShouldBeCallableByChildTypes", Justification = "Internal only. Performance is more important.")]
        public static IEnumerable<T> GetRange<T>(IList<T> list, int offset, int count)
        {
            // A lazy iterator: indices are read when enumerated, so list changes after the call
            // are seen and nothing is bounds-checked in advance.
            for (int i = 0; i < count; i++)
            {
                yield return list[offset + i];
            }
        }
        #endregion
    }
}
