/*
 * Binary searches over a sorted IList<T> that compare elements with a value of a possibly
 * different type, plus converters that map every element into an array or a list.
 */
using System;
using System.Collections.Generic;

namespace RalsaLin.Collections
{
    internal static class ListExtensions
    {
        public static int BinarySearch<T, V>(this IList<T> list, V value)
            where T : IComparable<V>
        {
            return BinarySearch(list, 0, list.Count, value);
        }

        /// <summary>
        /// Searches the half-open range [index, index + count) and returns the index of a match or
        /// the bitwise complement of the insertion point. For [1,3,5] and 4: i=1 gives 3 &lt; 4, so
        /// l=2; i=2 gives 5 &gt; 4, so r=1; the result is ~2 = -3.
        /// </summary>
        public static int BinarySearch<T, V>(this IList<T> list, int index, int count, V value)
            where T : IComparable<V>
        {
            var l = index;
            var r = index + count - 1;

            while (l <= r)
            {
                var i = l + ((r - l) >> 1);

                var order = list[i].CompareTo(value);

                if (order == 0)
                    return i;

                if (order < 0)
                    l = i + 1;
                else
                    r = i - 1;
            }

            return ~l;
        }

        internal static bool BinarySearch<T, TValue>(this IList<T> list, TValue value, out int index)
            where T : IComparable<TValue>
        {
            // Passes Count - 1 because this overload takes an inclusive upper bound.
            return BinarySearch(list, 0, list.Count - 1, value, out index);
        }

        internal static bool BinarySearch<T, TValue>(this IList<T> list, int lo, int hi, TValue value, out int index)
            where T : IComparable<TValue>
        {
            while (lo <= hi)
            {
                index = lo + ((hi - lo) >> 1);
                int order;
                // A null element counts as equal to a null value and as smaller than anything
                // else.
                if (list[index] == null)
                    order = value == null ? 0 : -1;
                else
                    order = list[index].CompareTo(value);
                if (order == 0)
                    return true;
                if (order < 0)
                    lo = index + 1;
                else
                    hi = index - 1;
            }
            // On a miss, index holds the insertion point lo, so inserting there keeps the list
            // sorted.
            index = lo;
            return false;
        }

        internal static TOutput[] ConvertAllToArray<TInput, TOutput>(this IList<TInput> list, Converter<TInput, TOutput> converter)
        {
            if (list.Count == 0)
                return Empty<TOutput>.Array;

            var result = new TOutput[list.Count];
            for (int i = 0; i < result.Length; i++)
            {
                result[i] = converter(list[i]);
            }
            return result;
        }

        internal static List<TOutput> ConvertAllToList<TInput, TOutput>(this IList<TInput> list, Converter<TInput, TOutput> converter)
        {
            var result = new List<TOutput>(list.Count);
            for (int i = 0; i < list.Count; i++)
            {
                result.Add(converter(list[i]));
            }
            return result;
        }
    }
}
