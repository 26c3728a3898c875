using System;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf
{
    //ALERT:  Make sure PdfOptionalCollection and PdfRangedCollection behave identically.

    /// <summary>
    /// An optional typed collection that is backed by an underlying <see cref="PdfArray"/> instance.
    /// </summary>
    /// <typeparam name="T"><see cref="PdfObject"/> derived type of each item stored in this collection.</typeparam>
    abstract class PdfOptionalCollection<T> : PdfCollection<T> where T : PdfObject
    {
        /*
         * Create the array lazily when the first item is added:
         *   + Empty collections by default:
         *       - No excessive demands for PdfArray instances.
         *       - Less attached objects in the document.
         *       - No false alarms in the document validation.
         *   + Mutable by default:
         *       - Objects in the collection may be added, changed or removed without any additional preparation.
         *   - ArrayProvider.Array is set to null when the last item is removed or the collection is cleared.
         */

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IPdfArrayProvider arrayProvider;

        /// <summary>
        /// Sealed so that every subclass stores its array in the provider and the lazy creation and
        /// release stay uniform.
        /// </summary>
        internal sealed override IPdfArrayProvider ArrayProvider => this.arrayProvider;

        /// <summary>
        /// This collection has no fixed source, because its array may not exist yet; use
        /// ArrayProvider or Items instead.
        /// </summary>
        internal sealed override PdfBasicCollection? Source => throw new NotSupportedException();

        internal override PdfArray? Items => this.arrayProvider.Array;

        private protected PdfOptionalCollection(IPdfArrayProvider arrayProvider, PdfArrayItemInfo itemInfo) : base(itemInfo)
        {
            this.arrayProvider = arrayProvider;
        }

        #region Collection Management

        /// <summary>
        /// An array that does not exist yet counts as zero items, and version 0, so enumerators see
        /// an empty collection.
        /// </summary>
        private protected override int ItemCount => this.arrayProvider.Array?.Count ?? 0;
        private protected sealed override int ItemsVersion => this.arrayProvider.Array?.Version ?? 0;

        private protected override T GetItem(int index)
        {
            // For an empty collection the message range runs from 0 to -1, and every index is
            // rejected.
            if (index < 0 || index >= ItemCount)
                throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, ItemCount - 1));
            return ConvertItem(this.arrayProvider.Array?[index, this.itemInfo]);
        }

        private protected override void SetItem(int index, T item)
        {
            if (index < 0 || index >= ItemCount)
                throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, ItemCount - 1));
            // Verification runs before any detach, so a rejected item leaves the collection
            // unchanged.
            VerifyItem(index, item, replace: true);

            // The old item is detached before the new one is attached, in case the same object is
            // stored again.
            DetachItem(this[index]);
            AttachItem(item);
            // This call may create the array on first edit; here the index check already shows it
            // exists.
            this.GetProviderEditableArray()[index, this.itemInfo] = ConvertBack(item);
        }

        private protected override void InsertItem(int index, T item)
        {
            // Index equal to the count is allowed and appends; on an empty collection only 0 is
            // accepted.
            if (index < 0 || index > ItemCount)
                throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, ItemCount));
            VerifyItem(index, item, replace: false);

            // Attaching happens before the array is created or grown, so an attach that throws
            // leaves no new array behind.
            AttachItem(item);
            this.GetProviderEditableArray().InsertValue(index, this.itemInfo, ConvertBack(item));
        }

        /// <summary>
        /// On a collection with no array nothing happens, so no index exception is thrown; with an
        /// array, the indexer does the range check.
        /// </summary>
        private protected override void RemoveItem(int index)
        {
            var array = this.arrayProvider.Array;
            if (array != null)
            {
                DetachItem(this[index]);
                array.RemoveAt(index);
                // Removing the last item releases the array, so an emptied collection writes no
                // empty array entry.
                if (array.Count == 0)
                    OnItemsCleared();
            }
        }

        private protected override void ClearItems()
        {
            var array = this.arrayProvider.Array;
            if (array != null)
            {
                // Each item is detached while the array still holds it, because enumeration reads
                // from that array.
                foreach (var item in this)
                    DetachItem(item);
                array.Clear();
                OnItemsCleared();
            }
        }

        /// <summary>
        /// Matches on the stored PDF value, so an item never added, or a collection with no array,
        /// gives -1.
        /// </summary>
        private protected override int IndexOfItem(T item) => this.arrayProvider.Array?.IndexOf(ConvertBack(item)) ?? -1;

        private protected virtual void VerifyItem(int index, T item, bool replace) { }

        private protected virtual void AttachItem(T item) { }

        private protected virtual void DetachItem(T item) { }

        /// <summary>
        /// Releasing the array returns the collection to its lazy state; the next insert creates a
        /// new one.
        /// </summary>
        private protected virtual void OnItemsCleared() => this.arrayProvider.Array = null;

        #endregion
    }
}
