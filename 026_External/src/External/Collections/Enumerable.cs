using System;
using System.Diagnostics;
using System.Linq;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.CompilerServices;

namespace External.Collections
{
    /// <summary>
    /// <para>A (partial) port of <see cref="T:System.Linq.Enumerable"/> for Framework 2.0.</para>
    /// </summary>
    internal static class Enumerable
    {
        /// <summary>
        /// Searches for the specified object and returns the index of its first occurrence in 
        /// an ordered sequence.
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="sequence"></param>
        /// <param name="value"></param>
        /// <param name="comparer"></param>
        /// <returns></returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static int IndexOf<T>(IEnumerable<T> sequence, T value, IEqualityComparer<T> comparer)
        {
            var index = -1;
            foreach (var item in sequence)
            {
                index++;
                if (comparer.Equals(item, value)) return index;
            }
            return -1;
        }

        /// <summary>
        /// Searches for the specified object and returns the index of its first occurrence in 
        /// an ordered sequence.
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="sequence"></param>
        /// <param name="value"></param>
        /// <returns></returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static int IndexOf<T>(IEnumerable<T> sequence, T value)
        {
            return IndexOf(sequence, value, EqualityComparer<T>.Default);
        }

        /// <summary>
        /// Copies the elements of an <see cref="T:System.Collection.Generic.IEnumerable{T}"/> to 
        /// an Array, starting at the specified index of the target Array.
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="sequence"></param>
        /// <param name="array"></param>
        /// <param name="arrayIndex"></param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void CopyTo<T>(IEnumerable<T> sequence, T[] array, int arrayIndex)
        {
            int index = arrayIndex - 1;
            foreach (var item in sequence)
            {
                try
                {
#if DEBUGGING
                    Debug.Assert(index != array.Length);
#endif
                    array[++index] = item;
                }
                catch (IndexOutOfRangeException ex)
                {
                    throw new ArgumentOutOfRangeException("arrayIndex", ex);
                }
            }
#if DEBUGGING
            Debug.Assert(index == (array.Length - 1));
#endif
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool TryGetMinMax<T, TValue>(
            bool min, IEnumerable<T> sequence, Func<T, TValue> selector, TValue @default, IComparer<TValue> comparer,
            out TValue minMax, out T minMaxItem)
        {
            var minMax_ = @default;
            var minMaxItem_ = default(T);

            bool moreThanOne = false;
            foreach (var item in sequence)
            {
                TValue value = selector(item);
                int compare = comparer.Compare(value, minMax_);
                if (min ? compare < 0 : compare > 0)
                {
                    moreThanOne = false;
                    minMax_ = value;
                    minMaxItem_ = item;
                }
                if (compare == 0)
                {
                    if (moreThanOne)
                        throw new MoreThanOneElementException();
                    moreThanOne = true;
                    minMaxItem_ = item;
                }
            }

            minMax = minMax_;
            minMaxItem = minMaxItem_;
            return !moreThanOne;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool TryGetMax<T, TValue>(IEnumerable<T> sequence, Func<T, TValue> selector, TValue @default,
            out TValue max, out T maxItem) where TValue : IComparable<TValue>
        {
            TValue max_ = @default;
            T maxItem_ = default(T);

            bool moreThanOne = false;
            foreach (var item in sequence)
            {
                TValue value = selector(item);
                int cp = value.CompareTo(max_);
                if (cp > 0)
                {
                    moreThanOne = false;
                    max_ = value;
                    maxItem_ = item;
                }
                if (cp == 0)
                {
                    if (moreThanOne)
                        throw new MoreThanOneElementException();
                    moreThanOne = true;
                    maxItem_ = item;
                }
            }

            max = max_;
            maxItem = maxItem_;
            return !moreThanOne;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static TValue Max<T, TValue>(IEnumerable<T> sequence, Func<T, TValue> selector, TValue @default, IComparer<TValue> comparer)
        {
            TValue max;
            if (comparer.Compare(@default, default(TValue)) == 0)
                TryGetMinMax(false, sequence, selector, @default, comparer, out max, out T _);
            else
                TryGetMinMax(false, sequence, selector, @default, comparer, out max, out T _);
            return max;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static TValue Max<T, TValue>(IEnumerable<T> sequence, Func<T, TValue> selector, TValue @default) where TValue : IComparable<TValue>
        {
            TValue max;
            if (@default.CompareTo(default(TValue)) == 0)
                TryGetMax(sequence, selector, @default, out max, out T _);
            else
                TryGetMax(sequence, selector, @default, out max, out T _);
            return max;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static TValue Min<T, TValue>(IEnumerable<T> sequence, Func<T, TValue> selector, TValue @default, IComparer<TValue> comparer)
        {
            TValue min;
            if (comparer.Compare(@default, default(TValue)) == 0)
                TryGetMinMax(true, sequence, selector, @default, comparer, out min, out T _);
            else
                TryGetMinMax(true, sequence, selector, @default, comparer, out min, out T _);
            return min;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static TValue Min<T, TValue>(IEnumerable<T> sequence, Func<T, TValue> selector, TValue @default) where TValue : IComparable<TValue>
        {
            TValue min;
            if (@default.CompareTo(default(TValue)) == 0)
                TryGetMinMax(true, sequence, selector, @default, Comparer<TValue>.Default, out min, out T _);
            else
                TryGetMinMax(true, sequence, selector, @default, Comparer<TValue>.Default, out min, out T _);
            return min;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static TKey Max<TKey, TValue>(IEnumerable<KeyValuePair<TKey, TValue>> sequence, out TValue maxValue)
            where TValue : IComparable<TValue>
        {
            var max_ = default(TValue);
            var maxKey_ = default(TKey);

            bool moreThanOne = false;
            bool found = false;
            foreach (var item in sequence)
            {
                var value = item.Value;
                int cp = found ? value.CompareTo(max_) : 1;
                if (cp > 0)
                {
                    found = true;
                    moreThanOne = false;
                    max_ = value;
                    maxKey_ = item.Key;
                }
                if (cp == 0)
                {
                    if (moreThanOne)
                        throw new MoreThanOneElementException();
                    moreThanOne = true;
                    maxKey_ = item.Key;
                }
            }

            maxValue = max_;
            return maxKey_;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static double Sum<T>(IEnumerable<T> sequence, Func<T, double> selector)
        {
            double sum = 0.0;
            foreach (var item in sequence)
            {
                sum += selector(item);
            }
            return sum;
        }

        ///// <summary>
        ///// Returns a sub-range for a list.
        ///// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static IEnumerable<T> GetRange<T>(IList<T> list, int offset, int count) 
        {
#if DEBUGGING
            Debug.Assert(count >= 0);
#endif
            for (int i = 0; i < count; i++)
                yield return list[offset + i];
            yield break;
        }

        #region IEnumerable overloads



        [MethodImpl(MethodImplOptions.NoInlining)]
        public static IEnumerable<T> Empty<T>()
        {
            yield break;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static IEnumerable<T> Single<T>(T item)
        {
            yield return item;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Any<T>(IEnumerable<T> sequence, Func<T, bool> predicate)
        {
            foreach (var item in sequence)
            {
                if (predicate(item))
                    return true;
            }
            return false;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Any<T>(IEnumerable<T> sequence)
        {
            using (var enumerator = sequence.GetEnumerator())
            {
                return (enumerator.MoveNext());
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Any(IEnumerable sequence)
        {
            var enumerator = sequence.GetEnumerator();
            return (enumerator.MoveNext());
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool All<T>(IEnumerable<T> sequence, Func<T, bool> predicate)
        {
            foreach (var item in sequence)
            {
                if (predicate(item) == false)
                    return false;
            }
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static IEnumerable<T> Where<T>(IEnumerable<T> sequence, Func<T, bool> predicate)
        {
            foreach (var item in sequence)
            {
                if (predicate(item))
                    yield return item;
            }
            yield break;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static IEnumerable<TResult> Select<TSource, TResult>(IEnumerable<TSource> source, Func<TSource, TResult> selector)
        {
            foreach (var item in source)
            {
                yield return selector(item);
            }
            yield break;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static IEnumerable<TResult> Cast<TResult>(IEnumerable source)
        {
            IEnumerable<TResult> enumerable = source as IEnumerable<TResult>;
            if (enumerable != null)
                return enumerable;
            return CastEachItem<TResult>(source);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        static IEnumerable<TResult> CastEachItem<TResult>(IEnumerable source)
        {
            foreach (var value in source)
                yield return (TResult)value;
            yield break;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static IDictionary<TKey, TValue> ToDictionary<T, TKey, TValue>(IEnumerable<T> source, Func<T, TKey> keySelector, Func<T, TValue> valueSelector, IEqualityComparer<TKey> comparer, bool skipDuplicates)
        {
            var dictionary = new Dictionary<TKey, TValue>(comparer);
            int itemIndex = 0;
            foreach (var element in source)
            {
                TKey key = keySelector(element);
                itemIndex++;
                if (skipDuplicates)
                {
                    if (dictionary.ContainsKey(key))
                        continue;
                }
                dictionary.Add(key, valueSelector(element));
            }

            return dictionary;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static IDictionary<TKey, TValue> ToDictionary<T, TKey, TValue>(IEnumerable<T> source, Func<T, TKey> keySelector, Func<T, TValue> valueSelector, IEqualityComparer<TKey> comparer)
        {
            return ToDictionary(source, keySelector, valueSelector, comparer, false);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static IDictionary<TKey, TValue> ToDictionary<T, TKey, TValue>(IEnumerable<T> source, Func<T, TKey> keySelector, Func<T, TValue> valueSelector)
        {
            return ToDictionary(source, keySelector, valueSelector, EqualityComparer<TKey>.Default);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static IDictionary<TKey, T> ToDictionary<T, TKey>(IEnumerable<T> source, Func<T, TKey> keySelector)
        {
            return ToDictionary(source, keySelector, vj<T, TKey>);
        }


        [MethodImpl(MethodImplOptions.NoInlining)]
        public static T[] ToArray<T>(ICollection<T> collection)
        {
            T[] array = new T[collection.Count];
            collection.CopyTo(array, 0);
            return array;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static int Count(IEnumerable source)
        {
            var count = 0;
            var e = source.GetEnumerator();
            while (e.MoveNext())
                count++;
            return count;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static IEnumerable<int> Range(int start, int count)
        {
            for (int i = 0; i < count; i++)
                yield return start + i;
            yield break;
        }
        #endregion

        /// <summary>
        /// Increments the value of a dictionary entry, or adds a new entry if it doesn't exist.
        /// </summary>
        /// <typeparam name="TKey"></typeparam>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Increment<TKey>(IDictionary<TKey, int> dictionary, TKey key, int increment)
        {
            if (dictionary.TryGetValue(key, out int value))
                dictionary[key] = value + increment;
            else
                dictionary[key] = increment;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        static TValue vi<TKey, TValue>(KeyValuePair<TKey, TValue> entry) where TValue : IComparable<TValue> => entry.Value;

        [MethodImpl(MethodImplOptions.NoInlining)]
        static T vj<T, TKey>(T value) => value;
    }

}
