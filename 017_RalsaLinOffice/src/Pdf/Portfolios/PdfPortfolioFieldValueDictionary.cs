/*
 * Exposes a portfolio item's field values as name/value pairs backed by the CI dictionary inside
 * an owner dictionary. The CI dictionary is looked up lazily and cached. It is created as an
 * indirect object on the first write and removed from the owner when the last entry is removed, so
 * removals never leave an empty CI behind. Each stored value becomes a PdfPortfolioFieldValue on
 * every read and is turned back into its PDF form on every write. Position-based members walk the
 * dictionary in its enumeration order, and by position only appending is allowed.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;

using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Portfolios
{
    /// <summary>Portfolio item <i>Field Values</i>(<see cref="PdfPortfolioFieldValue"/>).</summary>
    internal sealed class PdfPortfolioFieldValueDictionary : PdfCollection<KeyValuePair<PdfName, PdfPortfolioFieldValue>>
    {
        #region Types

        #region Embedded Types

        #region Sub Types

        /// <summary>
        /// Wraps the CI dictionary's own enumerator, so items come out in the dictionary's order,
        /// with values converted as they are read.
        /// </summary>
        public struct Enumerator : IEnumerator<KeyValuePair<PdfName, PdfPortfolioFieldValue>>
        {
            #region Fields
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private PdfDictionary.Enumerator collectionItemEnumerator;

            #endregion

            #region Interface

            #region Construction

            internal Enumerator(PdfDictionary collectionItem)
            {
                // A missing CI dictionary is replaced by the empty read-only one, so enumerating a
                // collection that has no CI entry yields nothing instead of failing.
                this.collectionItemEnumerator = (collectionItem ?? PdfDictionary.EmptyReadOnly).GetEnumerator();
            }

            #endregion

            #region IEnumerator

            #region Data

            public KeyValuePair<PdfName, PdfPortfolioFieldValue> Current
            {
                get
                {
                    // Builds a new value from the stored object on every read, so reading Current
                    // twice converts twice.
                    var current = this.collectionItemEnumerator.Current;
                    return new KeyValuePair<PdfName, PdfPortfolioFieldValue>(current.Key, PdfPortfolioFieldValue.FromBasicObject(current.Value));
                }
            }
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            object IEnumerator.Current => this.Current;

            #endregion

            #region Operator

            public bool MoveNext()
            {
                return this.collectionItemEnumerator.MoveNext();
            }
            void IEnumerator.Reset()
            {
                ((IEnumerator)this.collectionItemEnumerator).Reset();
            }

            #endregion

            #region Dispose

            public void Dispose() { }

            #endregion

            #endregion

            #endregion
        }
        #endregion

        #endregion

        #endregion

        #region Fields

        /// <summary>
        /// Dictionary whose CI entry holds the field values; the CI dictionary is read from and
        /// written to only through it.
        /// </summary>
        private readonly PdfDictionary ownerDictionary;

        /// <summary>
        /// Cache of the CI lookup. Once defined it may hold null, which means the owner had no CI
        /// entry when it was read.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Defined<PdfDictionary> collectionItem;

        #endregion

        #region Interface

        #region Construction

        /// <summary>
        /// Only records the owner; the CI entry is not read until a member first needs it.
        /// </summary>
        internal PdfPortfolioFieldValueDictionary(PdfDictionary ownerDictionary) : base(null)
        {
            this.ownerDictionary = ownerDictionary;
        }

        #endregion

        #region Properties

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDictionary CollectionItem
        {
            get
            {
                // The lookup runs once until RemoveCollectionItem resets the cache, after which
                // the next access reads the owner again.
                if (!this.collectionItem.IsDefined)
                {
                    var collectionItem = (PdfDictionary)(PdfBasicObject)this.ownerDictionary[CIEntryInfo];

                    // An existing CI dictionary loses its Type entry on first read, so Count,
                    // indexing and enumeration see field entries only; Add and the indexer reject
                    // a Type key to match.
                    if (collectionItem != null
                            && collectionItem.ContainsKey(Pdf.Objects.PdfDictionary.TypeEntryInfo.Key))
                    {
                        using (collectionItem.SetTemporaryTransparent())
                        {
                            collectionItem.Remove(Pdf.Objects.PdfDictionary.TypeEntryInfo.Key);
                        }
                    }

                    this.collectionItem = (Defined<PdfDictionary>)collectionItem;
                }

                return this.collectionItem.Value;
            }
        }
        /// <summary>
        /// Every write path goes through here, so the CI entry is created only on writes. The new
        /// dictionary is cached first and then stored in the owner wrapped as an indirect object.
        /// </summary>
        private PdfDictionary GetOrCreateCollectionItem()
        {
            var result = this.CollectionItem;
            if (result == null)
            {
                result = PdfDictionary.Create(1);
                this.collectionItem = (Defined<PdfDictionary>)result;

                this.ownerDictionary[CIEntryInfo] = PdfIndirectObject.Create(result);
            }
            return result;
        }
        private void RemoveCollectionItem()
        {
            // Resetting to undefined rather than to null makes the next read look up the owner
            // again.
            this.collectionItem = default(Defined<PdfDictionary>);
            this.ownerDictionary.Remove(CIEntryInfo.Key);
        }

        #region PdfDictionr

        internal override PdfDictionary Dictionary => this.CollectionItem;
        #endregion

        #region PdfBasicCollection

        /// <summary>
        /// These members forward to the CI dictionary. When it is absent they report not read-only,
        /// not fixed-size, not synchronized, version 0 and count 0, while Items and the providers
        /// always throw.
        /// </summary>
        internal override PdfBasicCollection Source => this.CollectionItem;
        /// <exception cref="NotSupportedException"/>
        internal override PdfArray Items => throw new NotSupportedException();

        internal override IPdfDictionaryProvider DictionaryProvider => throw new NotSupportedException();
        internal override IPdfArrayProvider ArrayProvider => throw new NotSupportedException();
        internal override bool IsItemsReadOnly => this.CollectionItem?.IsReadOnly ?? false;

        #region PdfCollection<,>

        private protected override bool IsItemsFixedSize => this.CollectionItem?.IsReadOnly ?? false;
        private protected override bool IsItemsSynchronized => (this.CollectionItem as ICollection)?.IsSynchronized == true;
        private protected override object ItemsSyncRoot => (this.CollectionItem as ICollection)?.SyncRoot;
        private protected override int ItemsVersion => this.CollectionItem?.Version ?? 0;

        #region ICollection

        private protected override int ItemCount => this.CountCore;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int CountCore => this.CollectionItem?.Count ?? 0;

        #endregion

        #endregion

        #endregion

        #endregion

        #region Methods

        #region Pdf

        #region Helpers

        /// <summary>
        /// After the Type check, CI is created if needed and the value's PDF form is added; what
        /// happens with an existing key is decided by PdfDictionary.Add.
        /// </summary>
        public void Add(PdfName key, PdfPortfolioFieldValue value)
        {
            if (PdfDictionary.TypeEntryInfo.Key.Equals(key)) throw new ArgumentException("Key named 'Type' is reserved and cannot be used.");

            this.GetOrCreateCollectionItem().Add(key, value.ToBasicObject());
        }

        #region Indexer

        public PdfPortfolioFieldValue this[PdfName key]
        {
            get
            {
                var collectionItem = this.CollectionItem;
                // A missing key or missing CI yields default, whose Data is null; TryGet tells
                // that case apart from a stored value.
                return collectionItem != null && collectionItem.TryGetValue(key, out var data) ? PdfPortfolioFieldValue.FromBasicObject(data) : default;
            }
            set
            {
                if (PdfDictionary.TypeEntryInfo.Key.Equals(key)) throw new ArgumentException("Key named 'Type' is reserved and cannot be used.");

                this.GetOrCreateCollectionItem()[key] = value.ToBasicObject();
            }
        }

        #endregion

        public bool TryGet(PdfName key, out PdfPortfolioFieldValue value)
        {
            var collectionItem = this.CollectionItem;
            if (collectionItem != null && collectionItem.TryGetValue(key, out var data))
            {
                value = PdfPortfolioFieldValue.FromBasicObject(data);
                return true;
            }
            else
            {
                value = default;
                return false;
            }
        }
        public bool Contains(PdfName key)
            => this.CollectionItem?.ContainsKey(key) == true;
        public bool Remove(PdfName key)
        {
            var collectionItem = this.CollectionItem;
            if (collectionItem != null && collectionItem.Remove(key))
            {
                // Drops the whole CI entry from the owner once its last field is gone.
                if (collectionItem.Count == 0) this.RemoveCollectionItem();
                return true;
            }
            else
            {
                return false;
            }
        }

        #endregion

        #endregion

        #region PdfBasicCollection

        private protected override KeyValuePair<PdfName, PdfPortfolioFieldValue> ConvertItem(PdfBasicObject value) => throw new NotSupportedException();

        private protected override PdfBasicObject ConvertBackItem(KeyValuePair<PdfName, PdfPortfolioFieldValue> item) => throw new NotSupportedException();
        #region PdfCollection<,>

        #region Helpers

        /// <summary>
        /// Walks the dictionary up to the requested position, so the cost grows with index.
        /// Example: with entries A, B, C in enumeration order, index 2 returns C and index 3 throws
        /// ArgumentOutOfRangeException.
        /// </summary>
        private protected override KeyValuePair<PdfName, PdfPortfolioFieldValue> GetItem(int index)
        {
            if (index < 0 || index >= this.CountCore) throw new ArgumentOutOfRangeException(nameof(index), index, Interop.Office.Messages.ArgumentOutOfRange(0, this.CountCore - 1));

            int i = 0;
            foreach (var kvp in this.CollectionItem)
            {
                if (i == index) return new KeyValuePair<PdfName, PdfPortfolioFieldValue>(kvp.Key, PdfPortfolioFieldValue.FromBasicObject(kvp.Value));

                ++i;
            }

            return default;
        }
        private protected override void SetItem(int index, KeyValuePair<PdfName, PdfPortfolioFieldValue> item) => throw new NotSupportedException("Collection is ordered so index based set or insert operations are not supported.");
        private protected override void AddItem(KeyValuePair<PdfName, PdfPortfolioFieldValue> item) => this.GetOrCreateCollectionItem().Add(item.Key, item.Value.ToBasicObject());
        private protected override void InsertItem(int index, KeyValuePair<PdfName, PdfPortfolioFieldValue> item)
        {
            // Only appending is accepted: with three entries, index 3 adds the item and any other
            // index throws NotSupportedException.
            if (index != this.CountCore) throw new NotSupportedException("Collection is ordered so index based set or insert operations are not supported.");

            this.AddItem(item);
        }
        private protected override void RemoveItem(int index)
        {
            // GetItem runs first, so an out-of-range index, including any index on an empty
            // collection, throws before the CI dictionary is touched; when it succeeds, CI exists.
            var item = this.GetItem(index);
            var collectionItem = this.CollectionItem;
            collectionItem.Remove(item.Key);
            if (collectionItem.Count == 0) this.RemoveCollectionItem();
        }
        private protected override bool RemoveElementItem(KeyValuePair<PdfName, PdfPortfolioFieldValue> item)
        {
            var collectionItem = this.CollectionItem;
            // Removes only when both key and value match. A stored value whose conversion is
            // unequal to item.Value leaves the entry in place.
            if (collectionItem != null && collectionItem.TryGetValue(item.Key, out var value) && PdfPortfolioFieldValue.FromBasicObject(value) == item.Value)
            {
                collectionItem.Remove(item.Key);
                if (collectionItem.Count == 0) this.RemoveCollectionItem();
                return true;
            }
            else
            {
                return false;
            }
        }
        /// <summary>
        /// Clearing removes the CI entry from the owner altogether rather than emptying it.
        /// </summary>
        private protected override void ClearItems() => this.RemoveCollectionItem();

        private protected override int IndexOfItem(KeyValuePair<PdfName, PdfPortfolioFieldValue> item)
        {
            // An empty or absent CI dictionary returns -1 here, before the foreach below could run
            // over null.
            if (this.CountCore == 0) return -1;

            int result = 0;
            foreach (var kvp in this.CollectionItem)
            {
                // The result is the position in enumeration order of the first entry whose key and
                // converted value both match.
                if (kvp.Key.Equals(item.Key) && PdfPortfolioFieldValue.FromBasicObject(kvp.Value) == item.Value) return result;

                ++result;
            }

            return -1;
        }
        private protected override bool ContainsItem(KeyValuePair<PdfName, PdfPortfolioFieldValue> item)
        {
            return this.IndexOfItem(item) >= 0;
        }
        private protected override void CopyItemsTo(KeyValuePair<PdfName, PdfPortfolioFieldValue>[] array, int arrayIndex)
        {
            // Checks that the array has room for CountCore items from arrayIndex, then copies
            // through the struct enumerator.
            PdfCollection.VerifyCopyToArray(array, arrayIndex, this.CountCore);

            foreach (var item in this) array[arrayIndex++] = item;
        }

        #endregion

        /// <summary>
        /// CollectionItem may be null here; the Enumerator constructor substitutes an empty
        /// dictionary.
        /// </summary>
        public Enumerator GetEnumerator() => new Enumerator(this.CollectionItem);
        private protected override IEnumerator<KeyValuePair<PdfName, PdfPortfolioFieldValue>> GetItemsEnumerator() => this.GetEnumerator();

        #endregion

        #endregion

        #endregion

        #endregion

        #region Implementation

        #region Type

        #region Fields

        /// <summary>
        /// CI entry of the owner dictionary, declared as an optional dictionary with
        /// PdfVersion.PDF_1_7.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo CIEntryInfo = new PdfDictionaryEntryInfo("CI", PdfValueTypes.Dictionary, 111, PdfVersion.PDF_1_7, PdfValueOptions.Optional);

        #endregion

        #endregion

        #endregion
    }
}
