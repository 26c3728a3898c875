/*
 * Sorts a two-dimensional array in place with a stable merge sort that needs no extra buffer,
 * reordering either whole rows or whole columns. The public Sort overloads choose a comparison
 * object for ascending or descending order. They also choose a collection object that says what
 * key sits at a position and how to swap two positions. MergeSort and Merge work only through
 * those two objects. Keys come either from one column or row of the array itself, or from a
 * separate lookup sequence that is copied and swapped alongside the array.
 */
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;

namespace RalsaLin.Collections;
internal static partial class SortExtensions
{
    /// <summary>
    /// Sorting by row reorders whole rows by the value each row holds in column index; otherwise
    /// whole columns are reordered by the value each holds in row index. An array with zero rows
    /// (or columns) gives end = -1, so MergeSort does nothing.
    /// </summary>
    public static void Sort<T>(this T[,] array, int index, bool ascending = true, bool sortByRow = true)
    {
        ICompareOperation compareOp = ascending ? new AscendingCompareOperation() : (ICompareOperation)new DescendingCompareOperation();
        ICollectionOperation<T> collectionOp = sortByRow
            ? new TwoDimensionalArrayRowCollectionOperation<T>(array, index)
            : (ICollectionOperation<T>)new TwoDimensionalArrayColumnCollectionOperation<T>(array, index);
        int end = sortByRow ? array.GetLength(0) - 1 : array.GetLength(1) - 1;
        MergeSort(0, end, collectionOp, compareOp);
    }

    /// <summary>
    /// Keys come from lookup instead of the array: entry i is the key of row i (or column i).
    /// Lookup therefore needs at least as many entries as there are rows (or columns) being sorted,
    /// or reading a key throws IndexOutOfRangeException.
    /// </summary>
    public static void Sort<T, U>(this T[,] array, IEnumerable<U> lookup, bool ascending = true, bool sortByRow = true)
    {
        ICompareOperation compareOp = ascending ? new AscendingCompareOperation() : (ICompareOperation)new DescendingCompareOperation();
        ICollectionOperation<T, U> collectionOp = sortByRow
            ? new TwoDimensionalArrayRowCollectionOperation<T, U>(array, lookup)
            : (ICollectionOperation<T, U>)new TwoDimensionalArrayColumnCollectionOperation<T, U>(array, lookup);
        int end = sortByRow ? array.GetLength(0) - 1 : array.GetLength(1) - 1;
        MergeSort(0, end, collectionOp, compareOp);
    }

    #region Collection Operation Stuff
    private interface ICollectionOperation<T, U>
    {
        /// <summary>
        /// Implementations exchange positions right and left as whole rows or columns, so the order
        /// of the two arguments makes no difference.
        /// </summary>
        void Swap(int right, int left);
        /// <summary>
        /// Returns the sort key currently at position i.
        /// </summary>
        U Get(int i);
    }

    private class BaseTwoDimensionalArrayRowCollectionOperation<T>
    {
        protected readonly T[,] Array;

        public BaseTwoDimensionalArrayRowCollectionOperation(T[,] array)
        {
            Array = array;
        }

        /// <summary>
        /// Walks every column so that the two rows are exchanged cell by cell.
        /// </summary>
        public virtual void Swap(int right, int left)
        {
            for (int i = 0; i < Array.GetLength(1); i++)
            {
                T tempForSwap = Array[right, i];
                Array[right, i] = Array[left, i];
                Array[left, i] = tempForSwap;
            }
        }
    }

    private class BaseTwoDimensionalArrayColumnCollectionOperation<T>
    {
        protected readonly T[,] Array;

        public BaseTwoDimensionalArrayColumnCollectionOperation(T[,] array)
        {
            Array = array;
        }

        /// <summary>
        /// Walks every row so that the two columns are exchanged cell by cell.
        /// </summary>
        public virtual void Swap(int right, int left)
        {
            for (int i = 0; i < Array.GetLength(0); i++)
            {
                T tempForSwap = Array[i, right];
                Array[i, right] = Array[i, left];
                Array[i, left] = tempForSwap;
            }
        }
    }

    private class TwoDimensionalArrayRowCollectionOperation<T> : BaseTwoDimensionalArrayRowCollectionOperation<T>, ICollectionOperation<T>, ICollectionOperation<T, T>
    {
        private readonly int _index;

        public TwoDimensionalArrayRowCollectionOperation(T[,] array, int index)
            : base(array)
        {
            _index = index;
        }

        /// <summary>
        /// The key of row i is its cell in the fixed column _index, so the key moves with the row
        /// when rows are swapped.
        /// </summary>
        public T Get(int i) => Array[i, _index];
    }

    private class TwoDimensionalArrayRowCollectionOperation<T, U> : BaseTwoDimensionalArrayRowCollectionOperation<T>, ICollectionOperation<T, U>
    {
        private readonly U[] _lookupArray;

        public TwoDimensionalArrayRowCollectionOperation(T[,] array, IEnumerable<U> lookup)
            : base(array)
        {
            // The sequence is copied once into an array so its keys can be swapped by index; the
            // caller's sequence is not reordered.
            _lookupArray = lookup.ToArray();
        }

        /// <summary>
        /// Swapping the lookup entries together with the rows keeps entry i paired with row i, so
        /// later Get calls return the key of the row that now sits at i.
        /// </summary>
        public override void Swap(int right, int left)
        {
            base.Swap(right, left);

            U lookupRight = _lookupArray[right];
            _lookupArray[right] = _lookupArray[left];
            _lookupArray[left] = lookupRight;
        }

        public virtual U Get(int i) => _lookupArray[i];
    }

    private class TwoDimensionalArrayColumnCollectionOperation<T> : BaseTwoDimensionalArrayColumnCollectionOperation<T>, ICollectionOperation<T>, ICollectionOperation<T, T>
    {
        private readonly int _index;

        public TwoDimensionalArrayColumnCollectionOperation(T[,] array, int index)
            : base(array)
        {
            _index = index;
        }

        /// <summary>
        /// The key of column i is its cell in the fixed row _index.
        /// </summary>
        public T Get(int i) => Array[_index, i];
    }

    private class TwoDimensionalArrayColumnCollectionOperation<T, U> : BaseTwoDimensionalArrayColumnCollectionOperation<T>, ICollectionOperation<T, U>
    {
        private readonly U[] _lookupArray;

        public TwoDimensionalArrayColumnCollectionOperation(T[,] array, IEnumerable<U> lookup)
            : base(array)
        {
            _lookupArray = lookup.ToArray();
        }

        /// <summary>
        /// The key array follows each column swap, just as the row variant does for rows.
        /// </summary>
        public override void Swap(int right, int left)
        {
            base.Swap(right, left);

            U lookupRight = _lookupArray[right];
            _lookupArray[right] = _lookupArray[left];
            _lookupArray[left] = lookupRight;
        }

        public virtual U Get(int i) => _lookupArray[i];
    }
    #endregion Collection Operation Stuff

    #region Compare Operation Stuff
    private interface ICompareOperation
    {
        int Compare<T>(T a, T b);
        bool IsEqual<T>(T a, T b);
        bool IsGreaterThan<T>(T a, T b);
        bool IsGreaterThanOrEqual<T>(T a, T b);
        bool IsLessThan<T>(T a, T b);
        bool IsLessThanOrEqual<T>(T a, T b);
    }

    private abstract class BaseCompareOperation
    {
        protected int BaseCompare<T>(T a, T b)
        {
            // The string fallback applies only when T is exactly object and both values are
            // non-null with different runtime types. Every other case, nulls included, goes to
            // Comparer.Default, which uses IComparable and throws ArgumentException when neither
            // value can be compared.
            if (typeof(T) == typeof(object) && a != null && b != null && a.GetType() != b.GetType())
            {
                // Attempt to prevent a type comparison exception when comparing mixed object types by comparing
                // their string representations. This is an undesirable solution because type information from the
                // compare operation: a.ToString().CompareTo(b.ToString()) is lost.
                return a.ToString().CompareTo(b.ToString());
            }
            else
            {
                return Comparer.Default.Compare(a, b);
            }
        }
    }

    private class AscendingCompareOperation : BaseCompareOperation, ICompareOperation
    {
        public int Compare<T>(T a, T b) => BaseCompare(a, b);

        public bool IsEqual<T>(T a, T b) => BaseCompare(a, b) == 0;

        public bool IsGreaterThan<T>(T a, T b) => BaseCompare(a, b) > 0;

        public bool IsGreaterThanOrEqual<T>(T a, T b) => BaseCompare(a, b) >= 0;

        public bool IsLessThan<T>(T a, T b) => BaseCompare(a, b) < 0;

        public bool IsLessThanOrEqual<T>(T a, T b) => BaseCompare(a, b) <= 0;
    }

    private class DescendingCompareOperation : BaseCompareOperation, ICompareOperation
    {
        /// <summary>
        /// Passing the arguments in reverse flips the order, so here IsLessThanOrEqual(a, b) means
        /// a is greater than or equal to b by the natural order. Merge then puts larger keys first,
        /// and equal keys still keep their original order.
        /// </summary>
        public int Compare<T>(T a, T b) => BaseCompare(b, a);

        public bool IsEqual<T>(T a, T b) => BaseCompare(b, a) == 0;

        public bool IsGreaterThan<T>(T a, T b) => BaseCompare(b, a) > 0;

        public bool IsGreaterThanOrEqual<T>(T a, T b) => BaseCompare(b, a) >= 0;

        public bool IsLessThan<T>(T a, T b) => BaseCompare(b, a) < 0;

        public bool IsLessThanOrEqual<T>(T a, T b) => BaseCompare(b, a) <= 0;
    }
    #endregion Compare Operation Stuff

    #region Merge Sort Implementation
    /// <summary>
    /// Merges the sorted ranges start..mid and mid+1..end in place. When the head of the right
    /// range is smaller, it is bubbled left by adjacent swaps to the current start, and all three
    /// bounds move one place right. No extra memory is used, but each element passed over costs a
    /// swap, so the worst case is quadratic.
    /// </summary>
    private static void Merge<T, U>(int start, int mid, int end, ICollectionOperation<T, U> collectionOperation, ICompareOperation compareOperation)
    {
        // start2 is the head of the right range; mid stays the last index of the left range as
        // that range shifts right.
        int start2 = mid + 1;

        // If elements are already in order, do nothing.
        if (compareOperation.IsLessThanOrEqual(collectionOperation.Get(mid), collectionOperation.Get(start2))) {
            // The left range's last key is not above the right range's first key, so the two
            // ranges together are already in order.
            return;
        }

        while (start <= mid && start2 <= end)
        {
            // Taking the left element when keys are equal is what keeps the sort stable.
            if (compareOperation.IsLessThanOrEqual(collectionOperation.Get(start), collectionOperation.Get(start2)))
            {
                start++;
            }
            else
            {
                // Example with keys [1,4 | 2,3], start 0, mid 1, start2 2, end 3: 1 <= 2 moves
                // start to 1. Then 4 > 2 bubbles 2 to index 1, giving [1,2,4,3] with bounds 2, 2,
                // 3. Then 4 > 3 bubbles 3 down, giving [1,2,3,4], and start2 becomes 4, which ends
                // the loop.
                int index = start2;

                // Shift elements
                while (index != start)
                {
                    collectionOperation.Swap(index, index - 1);
                    --index;
                }

                // Update pointers
                start++;
                // The shift pushed the whole left range one place right, so its end and the right
                // range's head both advance.
                mid++;
                start2++;
            }
        }
    }

    private static void MergeSort<T, U>(int left, int right, ICollectionOperation<T, U> collectionOperation, ICompareOperation compareOperation)
    {
        // Ranges of zero or one element are already sorted and end the recursion.
        if (left < right)
        {
            // Written as left plus half the distance so the sum cannot overflow; for left 0 and
            // right 5, middle is 2, giving halves 0..2 and 3..5.
            int middle = left + ((right - left) / 2);
            MergeSort(left, middle, collectionOperation, compareOperation);
            MergeSort(middle + 1, right, collectionOperation, compareOperation);
            Merge(left, middle, right, collectionOperation, compareOperation);
        }
    }
    #endregion Merge Sort Implementation
}
