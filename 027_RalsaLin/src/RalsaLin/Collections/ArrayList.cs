using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Collections
{
    /// <summary>
    /// List similar to <see cref="System.Collections.Generic.List{T}"/> but not as public API to avoid support burden and ecosystem confusion.
    /// Used mainly in tree for immutable collections to hide ArrayList type choice.
    /// </summary>
    [DebuggerDisplay("Count = {Count}")]
    internal sealed class ArrayList<T> : IEnumerable<T>
    {
        /// <summary>
        /// Only the first count slots of items hold elements; slots beyond count are spare
        /// capacity.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int count;
        /// <summary>
        /// Starts on a shared empty array, so the first Add allocates.
        /// </summary>
        private T[] items = Empty<T>.Array;

        public ArrayList()
        {
        }

        /// <summary>
        /// Adopts the array without copying it, so the caller and this list share storage.
        /// </summary>
        public ArrayList([SuppressMessage("Microsoft.Design", "CA1062:Validate arguments of public methods", MessageId = "0", Justification = "Reviewed.")] T[] items)
        {
            this.items = items;
            this.count = this.items.Length;
        }

        public int Count
        {
            get { return this.count; }
        }

        /// <summary>
        /// Exposes the backing array directly; its Length may exceed Count.
        /// </summary>
        internal T[] ItemsUnsafe
        {
            get { return this.items; }
        }

        public T this[int index]
        {
            get
            {
                // Indexes the backing array and not count, so an index at or above Count but
                // inside capacity reads stale or default data and does not throw.
                return this.items[index];
            }
            internal set
            {
                this.items[index] = value;
            }
        }

        internal void EnsureCapacity(int countToAdd)
        {
            int requiredCount = this.count + countToAdd;

            if (requiredCount > this.items.Length)
            {
                // Grows to at least twice the capacity to keep repeated adds amortized O(1), or to
                // the exact requirement if that is larger.
                Array.Resize(ref this.items, Math.Max(requiredCount, this.items.Length * 2));
            }
        }

        /// <summary>
        /// Adds single value without checking bounds.
        /// Array has to contain free space.
        /// </summary>
        internal void AddUnsafe(T value)
        {
            // The caller must have reserved room with EnsureCapacity first.
            this.items[this.count] = value;
            this.count++;
        }

        internal void AddDefaultUnsafe(int countToAdd)
        {
            // Exposes slots without writing them; they keep whatever the array already holds,
            // which is default only for slots never used before.
            this.count += countToAdd;
        }


        /// <summary>
        /// Adds single value.
        /// </summary>
        internal void Add(T value)
        {
            if (this.count >= this.items.Length)
            {
                // Doubling growth; an empty list starts with a capacity of 4.
                Array.Resize(ref this.items, this.items.Length != 0 ? this.items.Length * 2 : 4);
            }

            this.items[this.count] = value;
            this.count++;
        }

        internal void Insert(int index, T value)
        {
            if (this.count >= this.items.Length)
            {
                Array.Resize(ref this.items, this.items.Length != 0 ? this.items.Length * 2 : 4);
            }

            if (index < this.count)
            {
                // Shifts the tail right by one to open the slot; when index equals count, nothing
                // is moved.
                Array.Copy(this.items, index, this.items, index + 1, this.count - index);
            }

            this.items[index] = value;
            this.count++;
        }

        /// <summary>
        /// Adds all values from the collection.
        /// </summary>
        /// <param name="collection">Collection to add values from.</param>
        internal void AddRange(ICollection<T> collection)
        {
            int requiredCount = this.count + collection.Count;

            if (requiredCount > this.items.Length)
            {
                // Grows to at least the exact requirement, so CopyTo cannot overflow the array.
                Array.Resize(ref this.items, Math.Max(requiredCount, this.items.Length * 2));
            }

            // ReSharper disable PossibleNullReferenceException - Reviewed. Defined by collection interface.
            collection.CopyTo(this.items, this.count);
            this.count = requiredCount;
            // ReSharper restore PossibleNullReferenceException
        }

        internal void RemoveRange(int index, int countToRemove)
        {
            // Removing as many as count or more empties the list, regardless of index.
            if (countToRemove < this.count)
            {
                this.count -= countToRemove;
                // Shifts the tail left over the removed range. For example, with count 5, index 1
                // and 2 to remove, count becomes 3 and items[3..4] are copied to items[1..2].
                Array.Copy(this.items, index + countToRemove, this.items, index, this.count - index);
            }
            else
            {
                this.count = 0;
            }
        }

        /// <summary>
        /// Removes all items from the list
        /// </summary>
        internal void Clear()
        {
            this.count = 0;
        }

        internal int BinarySearch(T value)
        {
            // Limited to the first count slots so that spare capacity is not searched.
            return Array.BinarySearch(this.items, 0, this.count, value);
        }

        internal T[] ToArray(int sourceIndex, int length)
        {
            if (length == 0)
            {
                // Returns the shared empty array when the length is zero, so no allocation is
                // made.
                return Empty<T>.Array;
            }
            else
            {
                T[] array = new T[length];
                Array.Copy(this.items, sourceIndex, array, 0, length);
                return array;
            }
        }

        internal T[] ToArray()
        {
            return this.ToArray(0, this.count);
        }

        internal static string ToString(ArrayList<char> chars, int sourceIndex, int length)
        {
            return new string(chars.items, sourceIndex, length);
        }

        #region IEnumerable<T>

        /// <summary>
        /// Returns enumerator that iterates through the list.
        /// </summary>
        public ArrayEnumerator<T> GetEnumerator()
        {
            // The enumerator covers only the first count items.
            return new ArrayEnumerator<T>(items, count);
        }

        /// <summary>
        /// Returns enumerator that iterates through the list.
        /// </summary>
        IEnumerator<T> IEnumerable<T>.GetEnumerator()
        {
            return this.GetEnumerator();
        }

        /// <summary>
        /// Returns enumerator that iterates through the list.
        /// </summary>
        IEnumerator IEnumerable.GetEnumerator()
        {
            return this.GetEnumerator();
        }
        #endregion
    }
}
