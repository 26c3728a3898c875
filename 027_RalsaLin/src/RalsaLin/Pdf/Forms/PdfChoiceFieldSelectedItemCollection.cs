/*
 * Presents the selected entries of a choice field as a live collection of PdfChoiceFieldItem
 * values. It scans the base item collection in order, yields base[i] for every position the parent
 * field reports as selected, and stores nothing itself. Count, lookup, IndexOf and CopyTo each
 * re-enumerate through the struct Enumerator. Add and remove locate the item in the base
 * collection with IndexOf and then set or clear that position's selection flag. Enumerators throw
 * once the version of the base collection's underlying array changes.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Forms
{
    internal sealed class PdfChoiceFieldSelectedItemCollection : PdfCollection<PdfChoiceFieldItem>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfChoiceFieldItemCollection baseCollection;

        internal PdfChoiceFieldSelectedItemCollection(PdfChoiceFieldItemCollection baseCollection)
            : base(null)
        {
            this.baseCollection = baseCollection;
        }

        /// <summary>
        /// With no backing PDF collection passed to the base, Source and the conversion overrides
        /// are not available.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal override PdfBasicCollection Source { get { throw new NotImplementedException(); } }

        /// <summary>
        /// Counted by a full enumeration on every read.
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

        private protected override int ItemsVersion
        {
            get { return baseCollection.ArrayProvider.Array?.Version ?? 0; }
        }

        private protected override PdfBasicObject ConvertBackItem(
            PdfChoiceFieldItem item)
        { throw new NotImplementedException(); }

        private protected override PdfChoiceFieldItem ConvertItem(
            PdfBasicObject value)
        { throw new NotImplementedException(); }

        /// <summary>
        /// Walks the selected items to the index-th one. For example, with items A, B, C and only B
        /// and C selected, index 0 returns B.
        /// </summary>
        private protected override PdfChoiceFieldItem GetItem(int index)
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
            return PdfChoiceFieldItem.None;
        }

        private protected override void SetItem(int index, PdfChoiceFieldItem item)
        { throw new NotSupportedException(); }

        /// <summary>
        /// The item must already be one of the field's options; an unknown item throws
        /// ArgumentException rather than adding an option.
        /// </summary>
        private protected override void AddItem(PdfChoiceFieldItem item)
        {
            int itemIndex = baseCollection.IndexOf(item);
            if (itemIndex < 0)
                throw new ArgumentException();
            baseCollection.ParentField.SetSelected(itemIndex, true);
        }

        /// <summary>
        /// Only appending is accepted, yet the item then appears at its option order within the
        /// selection, not necessarily at the end.
        /// </summary>
        private protected override void InsertItem(int index, PdfChoiceFieldItem item)
        {
            if (index != ItemCount)
                throw new ArgumentOutOfRangeException("index", index,
                                                      Messages.ArgumentOutOfRange(ItemCount, ItemCount));
            Add(item);
        }

        private protected override void RemoveItem(int index)
        {
            RemoveElementItem(GetItem(index));
        }

        /// <summary>
        /// Returns false only when the item is not an option at all. A known but unselected item
        /// still returns true.
        /// </summary>
        private protected override bool RemoveElementItem(PdfChoiceFieldItem item)
        {
            int itemIndex = baseCollection.IndexOf(item);
            if (itemIndex >= 0)
            {
                baseCollection.ParentField.SetSelected(itemIndex, false);
                return true;
            }
            return false;
        }

        private protected override void ClearItems()
        {
            baseCollection.ParentField.ClearSelected();
        }

        /// <summary>
        /// Equality here is the == operator of PdfChoiceFieldItem; the result counts only selected
        /// items, so it is not the item's position among all options.
        /// </summary>
        private protected override int IndexOfItem(PdfChoiceFieldItem item)
        {
            int i = 0;

            using (Enumerator enumerator = GetEnumerator())
                while (enumerator.MoveNext())
                {
                    if (enumerator.Current == item)
                        return i;
                    i++;
                }

            return -1;
        }

        private protected override IEnumerator<PdfChoiceFieldItem>
            GetItemsEnumerator()
        { return GetEnumerator(); }

        private protected override void CopyItemsTo(
            PdfChoiceFieldItem[] array, int arrayIndex)
        {
            // Count is a full scan, so copying walks the options twice.
            PdfCollection.VerifyCopyToArray(array, arrayIndex, Count);
            int i = 0;
            foreach (var value in this)
            {
                array[arrayIndex + i] = value;
                i++;
            }
        }

        public Enumerator GetEnumerator()
        { return new Enumerator(this); }

        /// <summary>
        /// Same positioning scheme as the index enumerator: index 0 means before the start, base
        /// Count + 1 means after the end, and current is None whenever no element is current.
        /// </summary>
        public struct Enumerator : IEnumerator<PdfChoiceFieldItem>
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly PdfChoiceFieldSelectedItemCollection collection;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly int version;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private int index;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private PdfChoiceFieldItem current;

            internal Enumerator(PdfChoiceFieldSelectedItemCollection collection)
            {
                this.collection = collection;
                version = collection.ItemsVersion;
                index = 0;
                current = PdfChoiceFieldItem.None;
            }

            public PdfChoiceFieldItem Current { get { return current; } }

            /// <summary>
            /// Returns the option object at the next selected position and advances index past it.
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
                        current = baseCollection[index];
                        index++;
                        return true;
                    }
                    index++;
                }
                // The Count + 1 sentinel is what IEnumerator.Current checks to reject reads after
                // the end.
                index = baseCollection.Count + 1;
                current = PdfChoiceFieldItem.None;
                return false;
            }

            public void Dispose() { }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            object IEnumerator.Current
            {
                get
                {
                    if (index == 0 || index == collection.baseCollection.Count + 1)
                        throw new InvalidOperationException(
                            "The enumerator is positioned before the first element of the collection " +
                            "or after the last element.");
                    return Current;
                }
            }

            /// <summary>
            /// Reset is refused after a modification, just like MoveNext.
            /// </summary>
            void IEnumerator.Reset()
            {
                if (version != collection.ItemsVersion)
                    throw new InvalidOperationException(
                        "The collection was modified after the enumerator was created.");
                index = 0;
                current = PdfChoiceFieldItem.None;
            }
        }
    }
}
