/*
 * Exposes the entries of an optional CI dictionary, held in an owner dictionary, as an ordered
 * collection of name and field-value pairs. The CollectionItem property looks CI up lazily, strips
 * any Type entry the first time, and caches the result in collectionItem. Every read, count and
 * enumeration goes through that property. Writes go through GetOrCreateCollectionItem, which
 * creates CI as an indirect object when it is absent, and a removal that leaves CI empty deletes
 * the CI entry from the owner again. Positions follow the dictionary's enumeration order, so index
 * access walks the entries and inserting is allowed only at the end.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Runtime;
using System.Runtime.CompilerServices;

using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Portfolios
{
    internal sealed class PdfPortfolioFieldValueDictionary : PdfCollection<KeyValuePair<PdfName, PdfPortfolioFieldValue>>
    {
        /// <summary>
        /// Entry info for CI, used to look up, write and remove that entry in ownerDictionary.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo CIEntryInfo = new PdfDictionaryEntryInfo("CI", PdfValueTypes.Dictionary, 111, PdfVersion.PDF_1_7, PdfValueOptions.Optional, null);

        /// <summary>
        /// Dictionary that holds the CI entry; set once by the constructor.
        /// </summary>
        private readonly PdfDictionary ownerDictionary;
        /// <summary>
        /// Cached result of the CI lookup; RemoveCollectionItem resets it to default so the next
        /// read consults ownerDictionary again.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Defined<PdfDictionary> collectionItem;

        internal PdfPortfolioFieldValueDictionary(PdfDictionary ownerDictionary)
            : base(null)
        {
            this.ownerDictionary = ownerDictionary;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDictionary CollectionItem
        {
            get
            {
                // Only the first read, or the first read after RemoveCollectionItem, looks in
                // ownerDictionary.
                if (!collectionItem.IsDefined)
                {
                    PdfDictionary ci = (PdfDictionary)ownerDictionary[CIEntryInfo];
                    // A Type entry found in a loaded CI dictionary is removed, which keeps that
                    // key out of the collection together with the checks in Add and the indexer
                    // setter.
                    if (ci != null && ci.ContainsKey(PdfDictionary.TypeEntryInfo.Key))
                    {
                        // The removal runs inside the scope returned by SetTemporaryTransparent,
                        // which ends when the resetter is disposed at the end of the using block.
                        using (PdfBasicContainer.NonTransparentResetter ctr = ci.SetTemporaryTransparent())
                        {
                            ci.Remove(PdfDictionary.TypeEntryInfo.Key);
                        }
                    }
                    collectionItem = ci;
                }
                return collectionItem.Value;
            }
        }

        private PdfDictionary GetOrCreateCollectionItem()
        {
            PdfDictionary d = CollectionItem;
            if (d == null)
            {
                // The new dictionary is cached and also stored in the owner, wrapped in an
                // indirect object, so later reads reuse it.
                collectionItem = d = PdfDictionary.Create(capacity: 1);
                ownerDictionary[CIEntryInfo] = PdfIndirectObject.Create(d);
            }
            return d;
        }

        private void RemoveCollectionItem()
        {
            // Clearing the cache before removing the owner entry makes the next CollectionItem
            // read look up the entry that is now missing.
            collectionItem = default;
            ownerDictionary.Remove(CIEntryInfo.Key);
        }

        #region Abstract and virtual member implementations

        internal override PdfDictionary Dictionary
        {
            get { return CollectionItem; }
        }

        internal override PdfBasicCollection Source
        {
            get { return CollectionItem; }
        }

        /// <summary>
        /// Entries are reached only through CollectionItem, so these array and provider members
        /// throw NotSupportedException.
        /// </summary>
        internal override PdfArray Items
        {
            get { throw new NotSupportedException(); }
        }

        internal override IPdfDictionaryProvider DictionaryProvider
        {
            get { throw new NotSupportedException(); }
        }

        internal override IPdfArrayProvider ArrayProvider
        {
            get { throw new NotSupportedException(); }
        }

        /// <summary>
        /// With no CI dictionary the collection reports itself writable, since a write creates CI
        /// on demand.
        /// </summary>
        internal override bool IsItemsReadOnly
        {
            get { return CollectionItem?.IsReadOnly ?? false; }
        }

        /// <summary>
        /// Fixed size simply mirrors CI's read-only flag.
        /// </summary>
        private protected override bool IsItemsFixedSize
        {
            get { return CollectionItem?.IsReadOnly ?? false; }
        }

        private protected override bool IsItemsSynchronized
        {
            get { return ((ICollection)CollectionItem)?.IsSynchronized ?? false; }
        }

        private protected override object ItemsSyncRoot
        {
            get { return ((ICollection)CollectionItem)?.SyncRoot; }
        }

        /// <summary>
        /// 0 when CI is absent.
        /// </summary>
        private protected override int ItemsVersion
        {
            get { return CollectionItem?.Version ?? 0; }
        }

        private protected override int ItemCount
        {
            get { return CountCore; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int CountCore
        {
            get { return CollectionItem?.Count ?? 0; }
        }

        #endregion

        #region Public methods

        public void Add(PdfName key, PdfPortfolioFieldValue value)
        {
            // 'Type' is rejected because CollectionItem strips that key whenever it loads CI.
            if (PdfDictionary.TypeEntryInfo.Key.Equals(key))
                throw new ArgumentException("Key named 'Type' is reserved and cannot be used.");
            GetOrCreateCollectionItem().Add(key, value.ToBasicObject());
        }

        public PdfPortfolioFieldValue this[PdfName key]
        {
            get
            {
                PdfDictionary d = CollectionItem;
                // A missing CI dictionary or a missing key yields default instead of throwing.
                if (d == null || !d.TryGetValue(key, out PdfBasicObject o))
                    return default;
                return PdfPortfolioFieldValue.FromBasicObject(o);
            }
            set
            {
                if (PdfDictionary.TypeEntryInfo.Key.Equals(key))
                    throw new ArgumentException("Key named 'Type' is reserved and cannot be used.");
                // Unlike Add, assignment through the dictionary indexer replaces any existing
                // value for the key.
                GetOrCreateCollectionItem()[key] = value.ToBasicObject();
            }
        }

        public bool TryGet(PdfName key, out PdfPortfolioFieldValue value)
        {
            PdfDictionary d = CollectionItem;
            if (d != null && d.TryGetValue(key, out PdfBasicObject o))
            {
                value = PdfPortfolioFieldValue.FromBasicObject(o);
                return true;
            }
            value = default;
            return false;
        }

        public bool Contains(PdfName key)
        {
            return CollectionItem?.ContainsKey(key) ?? false;
        }

        public bool Remove(PdfName key)
        {
            PdfDictionary d = CollectionItem;
            // When the removed key was the last one, CI is dropped from the owner so no empty CI
            // entry is left behind.
            if (d != null && d.Remove(key))
            {
                if (d.Count == 0)
                    RemoveCollectionItem();
                return true;
            }
            return false;
        }

        #endregion

        private protected override KeyValuePair<PdfName, PdfPortfolioFieldValue> ConvertItem(PdfBasicObject value)
        {
            throw new NotSupportedException();
        }

        private protected override PdfBasicObject ConvertBackItem(KeyValuePair<PdfName, PdfPortfolioFieldValue> item)
        {
            throw new NotSupportedException();
        }

        /// <summary>
        /// Index order is the dictionary's enumeration order. For example, index 2 returns the
        /// third entry the foreach meets, so each call is linear in the count.
        /// </summary>
        private protected override KeyValuePair<PdfName, PdfPortfolioFieldValue> GetItem(int index)
        {
            // CountCore is 0 when CI is absent, so every index throws in that case.
            if (index < 0 || index >= CountCore)
                throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, CountCore - 1));
            int i = 0;
            foreach (PdfDictionaryEntry e in CollectionItem)
            {
                if (i == index)
                    return new KeyValuePair<PdfName, PdfPortfolioFieldValue>(e.Key, PdfPortfolioFieldValue.FromBasicObject(e.Value));
                i++;
            }
            // Not reached when index is below CountCore.
            return default; // invalid
        }

        private protected override void SetItem(int index, KeyValuePair<PdfName, PdfPortfolioFieldValue> item)
        {
            throw new NotSupportedException("Collection is ordered so index based set or insert operations are not supported.");
        }

        private protected override void AddItem(KeyValuePair<PdfName, PdfPortfolioFieldValue> item)
        {
            GetOrCreateCollectionItem().Add(item.Key, item.Value.ToBasicObject());
        }

        private protected override void InsertItem(int index, KeyValuePair<PdfName, PdfPortfolioFieldValue> item)
        {
            // Only an insert at the end becomes an append. For example, with 3 entries, index 3
            // adds the item and index 1 throws.
            if (index != CountCore)
                throw new NotSupportedException("Collection is ordered so index based set or insert operations are not supported.");
            AddItem(item);
        }

        private protected override void RemoveItem(int index)
        {
            // GetItem throws for an index out of range, so CollectionItem is non-null below.
            var itm = GetItem(index); // validates index
            var d = CollectionItem;
            d.Remove(itm.Key);
            if (d.Count == 0)
                RemoveCollectionItem();
        }

        private protected override bool RemoveElementItem(KeyValuePair<PdfName, PdfPortfolioFieldValue> item)
        {
            var d = CollectionItem;
            // The pair is removed only if the key exists and its converted stored value equals
            // item.Value under ==.
            if (d != null && d.TryGetValue(item.Key, out PdfBasicObject o) && PdfPortfolioFieldValue.FromBasicObject(o) == item.Value)
            {
                d.Remove(item.Key);
                if (d.Count == 0)
                    RemoveCollectionItem();
                return true;
            }
            return false;
        }

        private protected override void ClearItems()
        {
            // Clearing drops the whole CI entry from the owner instead of emptying the dictionary.
            RemoveCollectionItem();
        }

        private protected override int IndexOfItem(KeyValuePair<PdfName, PdfPortfolioFieldValue> item)
        {
            if (CountCore == 0)
                return -1;
            int i = 0;
            foreach (PdfDictionaryEntry e in CollectionItem)
            {
                // A match needs both the key and the value, so a key stored with a different value
                // gives -1.
                if (e.Key.Equals(item.Key) && PdfPortfolioFieldValue.FromBasicObject(e.Value) == item.Value)
                    return i;
                i++;
            }
            return -1;
        }

        private protected override bool ContainsItem(KeyValuePair<PdfName, PdfPortfolioFieldValue> item)
        {
            return IndexOfItem(item) >= 0;
        }

        private protected override void CopyItemsTo(KeyValuePair<PdfName, PdfPortfolioFieldValue>[] array, int arrayIndex)
        {
            // Checks that the array has room for CountCore items from arrayIndex, then copies them
            // in enumeration order.
            VerifyCopyToArray(array, arrayIndex, CountCore);
            foreach (KeyValuePair<PdfName, PdfPortfolioFieldValue> e in this)
                array[arrayIndex++] = e;
        }

        public Enumerator GetEnumerator()
        {
            // Returns the struct enumerator over the current CI dictionary, which may be null.
            return new Enumerator(CollectionItem);
        }

        private protected override IEnumerator<KeyValuePair<PdfName, PdfPortfolioFieldValue>> GetItemsEnumerator()
        {
            return GetEnumerator();
        }

        public struct Enumerator : IEnumerator<KeyValuePair<PdfName, PdfPortfolioFieldValue>>
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private PdfDictionary.Enumerator collectionItemEnumerator;

            internal Enumerator(PdfDictionary collectionItem)
            {
                // A missing CI dictionary is replaced by the empty read-only dictionary, so
                // enumeration yields nothing instead of failing.
                collectionItemEnumerator = (collectionItem ?? PdfDictionary.EmptyReadOnly).GetEnumerator();
            }

            public KeyValuePair<PdfName, PdfPortfolioFieldValue> Current
            {
                get
                {
                    // Each value is converted on every read of Current rather than stored.
                    PdfDictionaryEntry e = collectionItemEnumerator.Current;
                    return new KeyValuePair<PdfName, PdfPortfolioFieldValue>(e.Key, PdfPortfolioFieldValue.FromBasicObject(e.Value));
                }
            }

            public bool MoveNext()
            {
                return collectionItemEnumerator.MoveNext();
            }

            public void Dispose()
            {
                // Nothing to do.
            }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            object IEnumerator.Current
            {
                get { return Current; }
            }

            void IEnumerator.Reset()
            {
                ((IEnumerator)collectionItemEnumerator).Reset();
            }
        }
    }
}
