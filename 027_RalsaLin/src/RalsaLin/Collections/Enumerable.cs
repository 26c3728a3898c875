/*
 * Sequence and dictionary helpers: positional search, bounded copying and ranges, min/max
 * selection with a fallback value, dictionary building and counting, and a wrapper that shows a
 * sequence in the debugger. Every Min and Max overload goes through TryGetMinMax, which scans once
 * and keeps the first item that wins a strict comparison. Overloads without a comparer use the
 * default comparer for the type. Enumerable<T> and EnumerableDebugView<T> re-enumerate their
 * source each time Count or Items is read.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;

namespace RalsaLin.Collections
{
    static class Enumerable
    {
        /// <summary>
        /// Returns the zero-based position of the first element the comparer deems equal to value,
        /// or -1 when nothing matches or the sequence is empty.
        /// </summary>
        public static int IndexOf<T>(IEnumerable<T> sequence, T value, IEqualityComparer<T> comparer)
        {
            var idx = 0;
            foreach (var elem in sequence)
            {
                if (comparer.Equals(elem, value)) return idx;
                idx++;
            }
            return -1;
        }

        public static int IndexOf<T>(IEnumerable<T> sequence, T value)
        {
            return IndexOf(sequence, value, EqualityComparer<T>.Default);
        }

        /// <summary>
        /// Stops silently at the end of the array, so extra elements are dropped: a 5-item sequence
        /// copied into a length-4 array at index 2 writes only the first two items.
        /// </summary>
        public static void CopyTo<T>(IEnumerable<T> sequence, T[] array, int arrayIndex)
        {
            var i = 0;
            foreach (var item in sequence)
            {
                if (arrayIndex + i >= array.Length) break;
                array[arrayIndex + i] = item;
                i++;
            }
        }

        /// <summary>
        /// Lazy, and the range is clipped at the end of the list: for a 5-item list, offset 3 and
        /// count 10 yield items 3 and 4.
        /// </summary>
        public static IEnumerable<T> GetRange<T>(this IList<T> list, int offset, int count)
        {
            for (int i = 0; i < count && offset + i < list.Count; i++)
            {
                yield return list[offset + i];
            }
        }

        public static bool TryGetMinMax<T, TValue>(bool min, IEnumerable<T> sequence, Func<T, TValue> selector, TValue @default,
            IComparer<TValue> comparer, out TValue minMax, out T minMaxItem)
        {
            minMax = @default;
            minMaxItem = default(T);

            var anyItem = false;

            var first = true;
            foreach (var item in sequence)
            {
                if (first)
                {
                    minMax = selector(item);
                    minMaxItem = item;
                    anyItem = true;
                    first = false;
                    continue;
                }

                var value = selector(item);
                var comparison = comparer.Compare(value, minMax);
                if ((min && comparison < 0) || (!min && comparison > 0))
                {
                    minMax = value;
                    minMaxItem = item;
                    anyItem = true;
                }
            }

            return anyItem;
        }

        public static bool TryGetMax<T, TValue>(this IEnumerable<T> sequence, Func<T, TValue> selector, TValue @default,
            out TValue max, out T maxItem)
            where TValue : IComparable<TValue>
        {
            return TryGetMinMax(false, sequence, selector, @default, Comparer<TValue>.Default, out max, out maxItem);
        }

        public static TValue Max<T, TValue>(IEnumerable<T> sequence, Func<T, TValue> selector, TValue @default, IComparer<TValue> comparer)
        {
            TValue max;
            T maxItem;
            TryGetMinMax(false, sequence, selector, @default, comparer, out max, out maxItem);
            return max;
        }

        public static TValue Max<T, TValue>(this IEnumerable<T> sequence, Func<T, TValue> selector, TValue @default)
            where TValue : IComparable<TValue>
        {
            return Max(sequence, selector, @default, Comparer<TValue>.Default);
        }

        public static TValue Min<T, TValue>(IEnumerable<T> sequence, Func<T, TValue> selector, TValue @default, IComparer<TValue> comparer)
        {
            TValue min;
            T minItem;
            TryGetMinMax(true, sequence, selector, @default, comparer, out min, out minItem);
            return min;
        }

        public static TValue Min<T, TValue>(this IEnumerable<T> sequence, Func<T, TValue> selector, TValue @default)
            where TValue : IComparable<TValue>
        {
            return Min(sequence, selector, @default, Comparer<TValue>.Default);
        }

        /// <summary>
        /// Returns the key of the largest value and reports that value through maxValue; empty
        /// input gives the default key and value.
        /// </summary>
        public static TKey Max<TKey, TValue>(this IEnumerable<KeyValuePair<TKey, TValue>> sequence, out TValue maxValue)
            where TValue : IComparable<TValue>
        {
            TValue max;
            KeyValuePair<TKey, TValue> item;
            TryGetMinMax(false, sequence, entry => entry.Value, default(TValue), Comparer<TValue>.Default, out max, out item);
            maxValue = max;
            return item.Key;
        }

        public static IEnumerable<T> Empty<T>()
        {
            yield break;
        }

        public static IEnumerable<T> Single<T>(T item)
        {
            yield return item;
        }

        /// <summary>
        /// A null comparer means the default key comparer. With skipDuplicates the first item for a
        /// key wins; otherwise a repeated key makes Dictionary.Add throw ArgumentException.
        /// </summary>
        public static IDictionary<TKey, TValue> ToDictionary<T, TKey, TValue>(IEnumerable<T> source,
            Func<T, TKey> keySelector, Func<T, TValue> valueSelector, IEqualityComparer<TKey> comparer,
            bool skipDuplicates)
        {
            var dic = comparer != null ? new Dictionary<TKey, TValue>(comparer) : new Dictionary<TKey, TValue>();
            foreach (var item in source)
            {
                var key = keySelector(item);
                if (skipDuplicates && dic.ContainsKey(key))
                    continue;
                dic.Add(key, valueSelector(item));
            }
            return dic;
        }

        /// <summary>
        /// A missing key is stored as increment itself, as if it had held 0.
        /// </summary>
        public static void Increment<TKey>(this IDictionary<TKey, Int32> dictionary, TKey key, int increment)
        {
            int value;
            if (dictionary.TryGetValue(key, out value))
                dictionary[key] = value + increment;
            else
                dictionary.Add(key, increment);
        }
    }

    /// <summary>
    /// A wrapper around an <see cref="IEnumerable{T}"/> to be able to view collections
    /// in the debugger.
    /// </summary>
    [DebuggerDisplay("Count = {Count}")]
    [DebuggerTypeProxy(typeof(CollectionDebugView<>))]
    internal sealed class Enumerable<T> : IEnumerable<T>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IEnumerable<T> source;

        public Enumerable(IEnumerable<T> source)
        {
            if (source == null) throw new ArgumentNullException("source");
            this.source = source;
        }

        [System.Reflection.Obfuscation]
        public int Count
        {
            // Walks the whole source on every read, because nothing is cached.
            get { return source.Count(); }
        }

        public IEnumerator<T> GetEnumerator()
        {
            return source.GetEnumerator();
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }
    }

    [System.Reflection.Obfuscation]
    sealed class EnumerableDebugView<T>
    {
        readonly IEnumerable<T> enumerable;

        public EnumerableDebugView(IEnumerable<T> enumerable)
        {
            this.enumerable = enumerable;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.RootHidden)]
        public T[] Items
        {
            // Builds a new array snapshot on each read; RootHidden makes the debugger list the
            // elements directly instead of under an Items node.
            get
            {
                var list = new List<T>();
                foreach (var item in enumerable)
                    list.Add(item);
                return list.ToArray();
            }
        }
    }
}
