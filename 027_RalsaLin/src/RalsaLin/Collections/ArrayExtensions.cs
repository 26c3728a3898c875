using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Runtime.InteropServices;

namespace RalsaLin.Collections
{
    /// <summary>
    /// Extension helpers over arrays: searching, sorted distinct copies, and pinning byte buffers
    /// for native calls.
    /// </summary>
    internal static class ArrayExtensions
    {
        /// <summary>
        /// Binary search storing reference in source.
        /// Works on values comparable using <see cref="IComparerRef{TSource,TRef}"/> comparer.
        /// </summary>
        public static int BinarySearch<T, V>(this T[] array, ref V value, IComparerRef<T, V> comparer)
            where T : struct
            where V : struct
        {
            // Searches the whole array; an empty array gives hi = -1, so the loop never runs and
            // ~0 is returned.
            return BinarySearch(array, 0, array.Length, ref value, comparer);
        }

        /// <summary>
        /// Binary search storing reference in source.
        /// Works on values comparable using <see cref="IComparerRef{TSource,TRef}"/> comparer.
        /// </summary>
        public static int BinarySearch<T, V>(this T[] array, int index, int count, ref V value, IComparerRef<T, V> comparer)
            where T : struct
            where V : struct
        {
            int lo = index;
            int hi = index + count - 1;

            while (lo <= hi)
            {
                // Midpoint computed as lo plus half the span so that lo + hi cannot overflow int
                // on large ranges.
                int i = lo + ((hi - lo) >> 1);
                // Elements and the value are passed by ref so large structs are compared in place
                // and not copied.
                int order = comparer.Compare(ref array[i], ref value);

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

            // Not found: the bitwise complement of the insertion point, always negative. For
            // example, searching 5 in {1,3,7} returns ~2 = -3.
            return ~lo;
        }

        #region Functions that support other public methods that are not part of the API on their own

        /// <summary>
        /// Performs binary search and returns index of the value with the same order if present or winthin array.
        /// Returns true if value is present in the array or false if not. The index with equal or greater order can be then found in index.
        /// If the value is not found and index equals array.Length, value is greater that all items in the array.
        /// </summary>
        /// <typeparam name="T">Type of array element.</typeparam>
        /// <typeparam name="TValue">Type the elements of the array are compared to.</typeparam>
        /// <param name="array">Array to be searched. Array has to be sorted.</param>
        /// <param name="value">Value searched.</param>
        /// <param name="index">Index of the found value searched. Inverted relative insertion point when negative.</param>
        internal static bool BinarySearch<T, TValue>(this T[] array, TValue value, out int index)
            where T : IComparable<TValue>
        {
            // Here hi is inclusive, so the last index is Length - 1, unlike the (index, count)
            // overload above.
            return BinarySearch(array, 0, array.Length - 1, value, out index);
        }

        /// <summary>
        /// Performs binary search and returns index of the value with the same order if present or winthin array.
        /// Returns true if value is present in the array or false if not. The index with equal or greater order can be then found in index.
        /// If the value is not found and index equals array.Length, value is greater that all items in the array.
        /// </summary>
        /// <typeparam name="T">Type of array element.</typeparam>
        /// <typeparam name="TValue">Type the elements of the array are compared to.</typeparam>
        /// <param name="array">Array to be searched. Array has to be sorted.</param>
        /// <param name="value">Value searched.</param>
        /// <param name="index">Index of the found value searched. Inverted relative insertion point when negative.</param>
        internal static bool BinarySearch<T, TValue>(this T[] array, int lo, int hi, TValue value, out int index)
            where T : IComparable<TValue>
        {
            // On an empty range the loop is skipped, index becomes lo, and false is returned.
            while (lo <= hi)
            {
                index = lo + ((hi - lo) >> 1);
                // A null element sorts below any non-null value and equals a null value; for value
                // types the null checks are always false.
                int order = array[index] != null ? array[index].CompareTo(value) : (value == null ? 0 : -1);

                if (order == 0)
                {
                    return true;
                }

                if (order < 0)
                {
                    lo = index + 1;
                }
                else
                {
                    hi = index - 1;
                }
            }

            // Not found: index is the first position whose element is greater, and equals
            // array.Length when the value is greater than every element.
            index = lo;

            return false;
        }

        /// <summary>
        /// Orders the array and returns array without dupliates.
        /// </summary>
        internal static T[] OrderByAndDistinct<T>(this T[] source) where T : IComparable<T>
        {
            // Sized for the worst case of no duplicates, then trimmed below.
            T[] sorted = new T[source.Length];
            int i = 0;

            using (var enumerator = source.OrderBy(item => item).GetEnumerator())
            {
                if (enumerator.MoveNext())
                {
                    T current = enumerator.Current;
                    sorted[i++] = current;

                    while (enumerator.MoveNext())
                    {
                        current = enumerator.Current;

                        // After ordering, equal items are adjacent, so an item is kept only when
                        // strictly greater than the last kept one. For example, {3,1,3,2} gives
                        // {1,2,3}.
                        if (sorted[i - 1].CompareTo(current) < 0)
                        {
                            sorted[i++] = current;
                        }
                    }
                }
            }

            // Resizes only when duplicates were dropped, so an input without duplicates needs no
            // second allocation; an empty source returns an empty array.
            if (i < sorted.Length)
            {
                Array.Resize(ref sorted, i);
            }

            return sorted;
        }

        #endregion

        #region Safe Pinning

        /// <summary>
        /// Owns a pinned GCHandle and frees it on Dispose; the buffer stays fixed in memory until
        /// then, so use it in a using block.
        /// </summary>
        internal readonly struct BufferPinner : IDisposable
        {
            private readonly GCHandle gcHandle;

            internal BufferPinner([SuppressMessage("Microsoft.Design", "CA1062:Validate arguments of public methods", MessageId = "1", Justification = "Reviewed.")] GCHandle gcHandle)
            {
                this.gcHandle = gcHandle;
            }

            /// <summary>
            /// Free the pinned handle.
            /// </summary>
            public void Dispose()
            {
                // The check makes a default-constructed pinner safe to dispose. Copies of this
                // struct share one handle, so only one copy may be disposed.
                if (this.gcHandle.IsAllocated)
                {
                    this.gcHandle.Free();
                }
            }
        }

        /// <summary>
        /// Wraps the target buffer and returns a <see cref="BufferPinner"/> to pin the buffer.
        /// </summary>
        /// <param name="buffer">The buffer to pin.</param>
        /// <param name="offset">The offset in src where the data copy should start.</param>
        /// <param name="ptr">The pointer to the pinned buffer.</param>
        public static BufferPinner PinBuffer(this byte[] buffer, int offset, out IntPtr ptr)
        {
            Debug.Assert(buffer != null, "gcHandle can't be null!");

            // get a pointer to the buffer
            GCHandle gcHandle = GCHandle.Alloc(buffer, GCHandleType.Pinned);
            // The pointer is valid only while the returned pinner is not disposed.
            ptr = gcHandle.AddrOfPinnedObject();
            if (offset != 0)
            {
                // Adds the offset with 64-bit arithmetic. For example, offset 16 points at
                // buffer[16]. The offset is not range-checked.
                ptr = new IntPtr(ptr.ToInt64() + offset);
            }

            return new BufferPinner(gcHandle);
        }

        #endregion
    }
}
