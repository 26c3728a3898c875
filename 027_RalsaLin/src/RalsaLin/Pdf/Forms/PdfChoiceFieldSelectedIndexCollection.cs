/*
 * Presents the selected option indexes of a choice field as a live, read-through collection of
 * ints. Nothing is stored: every query re-scans the base item collection in order and asks the
 * parent field whether each position is selected. Count, lookup, IndexOf and CopyTo all go through
 * the struct Enumerator, so each costs a full scan of the items. Add, insert, remove and clear
 * only toggle selection flags on the parent field. Enumerators compare against the version of the
 * base collection's underlying array and throw once it changes.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Forms
{
    internal sealed class PdfChoiceFieldSelectedIndexCollection : PdfCollection<int>
    {
        /// <summary>
        /// Source of item positions; the selection flags themselves are read and written through
        /// its ParentField.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfChoiceFieldItemCollection baseCollection;

        /// <summary>
        /// No backing PDF collection is passed to the base, which is why Source and the item
        /// conversion overrides throw.
        /// </summary>
        internal PdfChoiceFieldSelectedIndexCollection(PdfChoiceFieldItemCollection baseCollection)
            : base(null)
        {
            this.baseCollection = baseCollection;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal override PdfBasicCollection Source { get { throw new NotImplementedException(); } }

        /// <summary>
        /// Counted by a full enumeration rather than stored. For example, 5 items with positions 0
        /// and 3 selected gives 2.
        /// </summary>
        private protected override int ItemCount
        {
            get
            {
                int itemCount = 0;
                foreach (var value in this)
                    itemCount++;
                return itemCount;
            }
        }

        /// <summary>
        /// Falls back to 0 when the base collection has no array yet, so enumerators created before
        /// and after that point still compare equal.
        /// </summary>
        private protected override int ItemsVersion
        {
            get { return baseCollection.ArrayProvider.Array?.Version ?? 0; }
        }

        private protected override PdfBasicObject ConvertBackItem(int item)
        { throw new NotImplementedException(); }

        private protected override int ConvertItem(PdfBasicObject value)
        { throw new NotImplementedException(); }

        /// <summary>
        /// Walks the selected indexes to the index-th one. For example, with {1, 4} selected, index
        /// 1 returns 4.
        /// </summary>
        private protected override int GetItem(int index)
        {
            if (index < 0 || index >= ItemCount)
                throw new ArgumentOutOfRangeException("index", index,
                                                      Messages.ArgumentOutOfRange(0, ItemCount - 1));
            int i = 0;
            foreach (var item in this)
            {
                if (i == index)
                    return item;
                i++;
            }
            return -1;
        }

        private protected override void SetItem(int index, int item)
        { throw new NotSupportedException(); }

        /// <summary>
        /// The value must be a valid position among all items (0 to Count-1), not among the
        /// selected ones.
        /// </summary>
        private protected override void AddItem(int item)
        {
            if (item < 0 || item >= baseCollection.Count)
                throw new ArgumentOutOfRangeException("item", item,
                                                      Messages.ArgumentOutOfRange(0, baseCollection.Count - 1));
            baseCollection.ParentField.SetSelected(item, true);
        }

        /// <summary>
        /// Only appending is accepted, but the new value still appears in ascending position order.
        /// For example, with {1, 4} selected, Insert(2, 2) yields {1, 2, 4}.
        /// </summary>
        private protected override void InsertItem(int index, int item)
        {
            if (index != ItemCount)
                throw new ArgumentOutOfRangeException("index", index,
                                                      Messages.ArgumentOutOfRange(ItemCount, ItemCount));
            AddItem(item);
        }

        /// <summary>
        /// Translates the position within the selection into the item position before deselecting
        /// it.
        /// </summary>
        private protected override void RemoveItem(int index)
        {
            RemoveElementItem(GetItem(index));
        }

        private protected override bool RemoveElementItem(int item)
        {
            if (item < 0 || item > baseCollection.Count)
                throw new ArgumentOutOfRangeException("item", item,
                                                      Messages.ArgumentOutOfRange(0, baseCollection.Count));
            // The result is true even if the item was not selected before.
            baseCollection.ParentField.SetSelected(item, false);
            return true;
        }

        private protected override void ClearItems()
        {
            baseCollection.ParentField.ClearSelected();
        }

        /// <summary>
        /// Position of the value within the current selection. For example, with {1, 4} selected, 4
        /// gives 1; an unselected value gives -1.
        /// </summary>
        private protected override int IndexOfItem(int item)
        {
            int i = 0;
            foreach (var value in this)
            {
                if (value == item)
                    return i;
                i++;
            }

            return -1;
        }

        private protected override IEnumerator<int> GetItemsEnumerator()
        { return GetEnumerator(); }

        private protected override void CopyItemsTo(int[] array, int arrayIndex)
        {
            // The size check uses Count, which is itself a full scan, before a second scan writes
            // the values.
            PdfCollection.VerifyCopyToArray(array, arrayIndex, Count);
            int i = 0;
            foreach (var value in this)
            {
                array[arrayIndex + i] = value;
                i++;
            }
        }

        /// <summary>
        /// Returned as a struct so a foreach over this type does not box the enumerator.
        /// </summary>
        public Enumerator GetEnumerator()
        { return new Enumerator(this); }

        /// <summary>
        /// index is the next base position to test: 0 means before the first element, and base
        /// Count + 1 marks the end. current is -1 whenever the enumerator is not positioned on an
        /// element.
        /// </summary>
        public struct Enumerator : IEnumerator<int>
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly PdfChoiceFieldSelectedIndexCollection collection;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly int version;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private int index;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private int current;

            internal Enumerator(PdfChoiceFieldSelectedIndexCollection collection)
            {
                this.collection = collection;
                version = collection.ItemsVersion;
                index = 0;
                current = -1;
            }

            public int Current { get { return current; } }

            /// <summary>
            /// Resumes scanning at index and stops at the next selected position, leaving index one
            /// past it so the following call continues from there.
            /// </summary>
            public bool MoveNext()
            {
                if (version != collection.ItemsVersion)
                    throw new InvalidOperationException(
                        "The collection was modified after the enumerator was created.");
                var baseCollection = collection.baseCollection;
                while (index < baseCollection.Count)
                {
                    if (baseCollection.ParentField.GetSelected(index))
                    {
                        current = index;
                        index++;
                        return true;
                    }
                    index++;
                }
                // Parking index at Count + 1, one past any value the loop can reach, lets
                // IEnumerator.Current tell the finished state apart from a valid position.
                index = baseCollection.Count + 1;
                current = -1;
                return false;
            }

            public void Dispose() { }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            object IEnumerator.Current
            {
                get
                {
                    // Both sentinel states throw here, while the strongly typed Current returns -1
                    // in them instead.
                    if (index == 0 || index == collection.baseCollection.Count + 1)
                        throw new InvalidOperationException(
                            "The enumerator is positioned before the first element of the collection " +
                            "or after the last element.");
                    return Current;
                }
            }

            void IEnumerator.Reset()
            {
                if (version != collection.ItemsVersion)
                    throw new InvalidOperationException(
                        "The collection was modified after the enumerator was created.");
                index = 0;
                current = -1;
            }
        }
    }
}
