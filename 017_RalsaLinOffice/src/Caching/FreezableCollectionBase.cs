/*
 * Keeps an IList<T> that the Freezable base can freeze, after which writes are refused. Reads go
 * straight to the items field, while every write goes through the Items property, which throws
 * once frozen and otherwise replaces a read-only backing list with a private List copy before
 * changing it. A new or cleared collection shares one static empty read-only list, and freezing
 * swaps a mutable list for a read-only snapshot, so copies are made only when a write needs one.
 * Hashing combines the item hashes in order.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.Linq;

namespace RalsaLin.Office.Caching
{
    [DebuggerDisplay("Count = {Count}")]
    internal abstract class FreezableCollectionBase<T> : Freezable, IList<T> where T : IEquatable<T>
    {
        /// <summary>
        /// Shared by every instance with the same T; because it is read-only, Items copies it
        /// before any write, so it is never changed.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly ReadOnlyCollection<T> empty = new ReadOnlyCollection<T>(new T[0]);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private IList<T> items;

        protected FreezableCollectionBase()
        {
            items = empty;
        }

        protected FreezableCollectionBase(IEnumerable<T> collection)
        {
            items = new List<T>(collection);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.RootHidden)]
        private T[] ItemArray
        {
            get
            {
                var result = new T[Count];
                CopyTo(result, 0);
                return result;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private IList<T> Items
        {
            // Writes to a frozen collection are refused; otherwise a read-only backing list (the
            // shared empty one) is replaced by a mutable copy before a write goes through it.
            get
            {
                // Checked before the copy, so a frozen collection never allocates a new list.
                if (IsFrozen)
                {
                    throw new InvalidOperationException("The collection is frozen.");
                }

                if (items.IsReadOnly)
                {
                    items = new List<T>(items);
                }

                return items;
            }
        }

        public int Count
        {
            get { return items.Count; }
        }

        /// <summary>
        /// Follows the frozen flag, not the backing list: an unfrozen collection still holding the
        /// shared empty list reports false and accepts writes.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public bool IsReadOnly
        {
            get { return IsFrozen; }
        }

        public T this[int index]
        {
            get { return items[index]; }
            set { SetItem(index, value); }
        }

        /// <summary>
        /// Any object that is not a FreezableCollectionBase&lt;T&gt; compares unequal, since the
        /// cast yields null.
        /// </summary>
        public sealed override bool Equals(object other)
        {
            return Equals(other as FreezableCollectionBase<T>);
        }

        protected bool Equals(FreezableCollectionBase<T> other)
        {
            return ReferenceEquals(this, other) || (other != null && RuntimeHelper.StructuralEquals(items, other.items));
        }

        public sealed override int GetHashCode()
        {
            var result = new HashCode();
            // Null items add 0, and the same items in a different order give a different hash.
            foreach (int x in items.Select(i => i == null ? 0 : i.GetHashCode()))
            {
                result.Add(x);
            }
            return result.ToHashCode();
        }

        /// <summary>
        /// Snapshots the items into an array-backed ReadOnlyCollection; a list that is already
        /// read-only, such as the shared empty one, is kept as it is.
        /// </summary>
        protected override void FreezeMutableFields(object context)
        {
            if (!items.IsReadOnly)
            {
                items = new ReadOnlyCollection<T>(items.ToArray());
            }
        }

        /// <summary>
        /// Pads with default values up to index, then stores: with Count 2, Set(4, x) adds three
        /// defaults and overwrites the last one, leaving Count 5.
        /// </summary>
        public void Set(int index, T item)
        {
            while (Count <= index)
            {
                Add(default);
            }
            this[index] = item;
        }

        /// <summary>
        /// The copy gets its own List, so its writes never reach the list of the collection it was
        /// cloned from.
        /// </summary>
        protected override void CloneMutableFields()
        {
            items = new List<T>(items);
        }

        void InsertItem(int index, T item)
        {
            Items.Insert(index, item);
        }

        void RemoveItem(int index)
        {
            Items.RemoveAt(index);
        }

        void SetItem(int index, T item)
        {
            Items[index] = item;
        }

        /// <summary>
        /// Clears by pointing back at the shared empty list instead of copying and emptying through
        /// Items.
        /// </summary>
        void ClearItems()
        {
            if (IsFrozen)
            {
                throw new InvalidOperationException("The collection is frozen.");
            }

            items = empty;
        }

        public int IndexOf(T item)
        {
            return items.IndexOf(item);
        }

        public void Insert(int index, T item)
        {
            InsertItem(index, item);
        }

        public void RemoveAt(int index)
        {
            RemoveItem(index);
        }

        public void Add(T item)
        {
            InsertItem(Count, item);
        }

        public void Clear()
        {
            ClearItems();
        }

        public bool Contains(T item)
        {
            return items.Contains(item);
        }

        public void CopyTo(T[] array, int arrayIndex)
        {
            items.CopyTo(array, arrayIndex);
        }

        public bool Remove(T item)
        {
            int index = IndexOf(item);
            if (index >= 0)
            {
                RemoveItem(index);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Enumerates the current backing list; a later write that swaps in a copy leaves a running
        /// enumerator on the old list.
        /// </summary>
        public IEnumerator<T> GetEnumerator()
        {
            return items.GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }
    }
}
