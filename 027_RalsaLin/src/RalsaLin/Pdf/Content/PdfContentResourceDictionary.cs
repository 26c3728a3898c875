/*
 * Presents one category of a content resources dictionary as an indexed collection of typed
 * resources, reading and writing through a dictionary provider that can create or drop the
 * category dictionary. Reads pass through ConvertResource, which dereferences the stored value and
 * lets the subclass wrap it. Writes pass through ConvertBackResource, which takes the subclass's
 * underlying object in its indirect form when it has one. Positions follow the dictionary's
 * enumeration order, so each index lookup is a linear walk. GetOrAdd, Add and GetNextFreeName
 * assign names and record them in each item's ResourceKey, and ClearResourceKeys resets that
 * record and the name counter.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content
{
    /// <summary>
    /// Subclasses supply the category key (EntryInfo), the conversions between stored objects and
    /// T, a prefix for generated names, and validation of values looked up by content operators.
    /// </summary>
    abstract class PdfContentResourceDictionary<T> : PdfCollection<T>
        where T : PdfContentResource
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        sealed internal override IPdfDictionaryProvider DictionaryProvider { get { return dictionaryProvider; } }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IPdfDictionaryProvider dictionaryProvider;

        internal sealed override PdfBasicCollection Source => dictionaryProvider.Dictionary;

        internal sealed override PdfDictionary Dictionary => dictionaryProvider.Dictionary;

        /// <summary>
        /// Entries live in a dictionary, not an array, so Items is null and every index-based
        /// member below goes through Dictionary instead.
        /// </summary>
        internal sealed override PdfArray Items => null;

        /// <summary>
        /// The provider is built from the owning resources and this category's entry info, so
        /// Dictionary is that one entry and is null while the category is absent.
        /// </summary>
        internal PdfContentResourceDictionary(PdfContentResources resources, PdfDictionaryEntryInfo entryInfo)
            : this(PdfDictionaryProvider.Create(resources, entryInfo))
        { }

        private PdfContentResourceDictionary(IPdfDictionaryProvider dictionaryProvider)
            : base(null)
        {
            this.dictionaryProvider = dictionaryProvider;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected abstract PdfDictionaryEntryInfo EntryInfo { get; }

        /// <summary>
        /// Stored values can be references, so Direct is taken before the subclass converts the
        /// object.
        /// </summary>
        private T ConvertResource(PdfBasicObject value)
            => ConvertItem(value.Direct);

        /// <summary>
        /// IndirectOrSelf makes the entry refer to the item's indirect object when it has one,
        /// instead of holding the direct object itself.
        /// </summary>
        private PdfBasicObject ConvertBackResource(T item)
            => ConvertBackItem(item).IndirectOrSelf;

        /// <summary>
        /// A missing category dictionary counts as empty: zero items, version 0, not read-only and
        /// not fixed-size.
        /// </summary>
        sealed private protected override int ItemCount => Dictionary?.Count ?? 0;

        sealed private protected override int ItemsVersion => Dictionary?.Version ?? 0;

        sealed internal override bool IsItemsReadOnly => Dictionary?.IsReadOnly ?? false;

        sealed private protected override bool IsItemsFixedSize => Dictionary?.IsReadOnly ?? false;

        sealed private protected override bool IsItemsSynchronized => ((ICollection)Dictionary)?.IsSynchronized ?? false;

        sealed private protected override object ItemsSyncRoot => ((ICollection)Dictionary)?.SyncRoot;

        /// <summary>
        /// Walks entries in enumeration order up to the index-th one, so cost grows with index;
        /// past the end it returns a default entry, which GetItem, SetItem and RemoveItem rule out
        /// by range-checking first.
        /// </summary>
        private PdfDictionaryEntry GetDictionaryEntry(int index)
        {
            var itemIndex = 0;
            foreach (var dictionaryEntry in Dictionary)
            {
                if (itemIndex == index)
                    return dictionaryEntry;
                itemIndex++;
            }
            return default;
        }

        sealed private protected override T GetItem(int index)
        {
            // Example: with 3 entries, indices 0 to 2 are valid and index 3 throws, reporting the
            // range 0..2.
            if (index < 0 || index >= ItemCount)
                throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, ItemCount - 1));
            return ConvertResource(GetDictionaryEntry(index).Value);
        }

        sealed private protected override void SetItem(int index, T item)
        {
            if (index < 0 || index >= ItemCount)
                throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, ItemCount - 1));
            var itemValue = ConvertBackResource(item);
            var dictionaryEntry = GetDictionaryEntry(index);
            // The key at that position stays and only its value is replaced; container values pass
            // through AsSettable(false) before being stored.
            Dictionary[dictionaryEntry.Key] = itemValue.IsContainer ? ((PdfBasicContainer)itemValue).AsSettable(false) : itemValue;
        }

        /// <summary>
        /// Entries are keyed by name, not position, so inserting at an index is rejected; Add or
        /// GetOrAdd supply the name.
        /// </summary>
        sealed private protected override void InsertItem(int index, T item)
            => throw new NotSupportedException();

        sealed private protected override void RemoveItem(int index)
        {
            if (index < 0 || index >= ItemCount)
                throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, ItemCount - 1));
            Dictionary.Remove(GetDictionaryEntry(index).Key);
            // Removing the last entry sets the provider's dictionary to null, so Dictionary
            // becomes null and the counts above fall back to zero.
            if (ItemCount == 0)
                dictionaryProvider.Dictionary = null;
        }

        /// <summary>
        /// Drops the whole category dictionary at once; the removed items' ResourceKeys are left
        /// unchanged here.
        /// </summary>
        sealed private protected override void ClearItems()
            => dictionaryProvider.Dictionary = null;

        sealed private protected override int IndexOfItem(T item)
        {
            var index = 0;
            var dictionary = Dictionary;
            if (dictionary != null)
            {
                // Each stored value is converted and compared with item using ==, so a match
                // depends on ConvertItem yielding an object that compares equal to item for that
                // entry.
                foreach (var dictionaryItem in dictionary)
                {
                    if (ConvertResource(dictionaryItem.Value) == item)
                        return index;
                    index++;
                }
            }
            return -1;
        }

        sealed private protected override bool ContainsItem(T item)
            => IndexOfItem(item) >= 0;

        sealed private protected override IEnumerator<T> GetItemsEnumerator()
            => GetEnumerator();

        /// <summary>
        /// Same scan as IndexOfItem but yields the entry's key; null when the category is absent or
        /// no entry matches.
        /// </summary>
        private PdfName GetKeyForItem(T item)
        {
            var dictionary = Dictionary;
            if (dictionary != null)
            {
                foreach (var dictionaryItem in dictionary)
                {
                    if (ConvertResource(dictionaryItem.Value) == item)
                        return dictionaryItem.Key;
                }
            }
            return null;
        }

        sealed private protected override bool RemoveElementItem(T item)
        {
            var key = GetKeyForItem(item);
            if (key != null)
            {
                Dictionary.Remove(key);
                // The ResourceKey is reset only when it points at this collection, so a name
                // recorded for another resources dictionary survives.
                if (item.ResourceKey.Container == this)
                    item.ResourceKey = default;
            }
            // This check also runs when no key matched, so an already empty category dictionary is
            // dropped too.
            if (ItemCount == 0)
                dictionaryProvider.Dictionary = null;
            return key != null;
        }

        sealed private protected override void CopyItemsTo(T[] array, int arrayIndex)
        {
            PdfCollection.VerifyCopyToArray(array, arrayIndex, Count);
            var itemsIndex = 0;
            // Copies in enumeration order, the same order index-based access uses.
            foreach (var item in this)
            {
                array[arrayIndex + itemsIndex] = item;
                itemsIndex++;
            }
        }

        /// <summary>
        /// Converts each entry's value on every read of Current, so no converted items are held
        /// between steps.
        /// </summary>
        public struct Enumerator : IEnumerator<T>
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            readonly PdfContentResourceDictionary<T> resourceDictionary;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            readonly IEnumerator<PdfDictionaryEntry> resourceDictionaryEnumerator;

            internal Enumerator(PdfContentResourceDictionary<T> resourceDictionary)
            {
                this.resourceDictionary = resourceDictionary;
                // An absent category is replaced by a fresh empty dictionary, so enumeration
                // yields nothing rather than failing on null.
                resourceDictionaryEnumerator = (resourceDictionary.Dictionary ?? PdfDictionary.Create()).GetEnumerator();
            }

            public T Current => resourceDictionary.ConvertResource(resourceDictionaryEnumerator.Current.Value);

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            object IEnumerator.Current => resourceDictionary.ConvertResource(((PdfDictionaryEntry)((IEnumerator)resourceDictionaryEnumerator).Current).Value);

            public bool MoveNext() => resourceDictionaryEnumerator.MoveNext();

            public void Dispose() => resourceDictionaryEnumerator.Dispose();

            void IEnumerator.Reset() => resourceDictionaryEnumerator.Reset();
        }

        public Enumerator GetEnumerator() => new Enumerator(this);

        /// <summary>
        /// Resolves a name used by a content operator: success returns the converted item with a
        /// null message; an absent name or category, or a value the subclass rejects, returns
        /// default with a message; operandIndex only feeds the messages.
        /// </summary>
        internal T Get(PdfName name, int operandIndex, out string message)
        {
            var dictionary = Dictionary;
            if (dictionary != null && dictionary.TryGetValue(name, out PdfBasicObject item))
            {
                // Dereferenced before validation so the subclass checks the object itself, not a
                // reference to it.
                item = item.Direct;
                if ((message = ValidateItemSource(item, operandIndex)) == null)
                    return ConvertItem(item);
            }
            else
                message = Messages.InvalidOperandNonExistingResource(operandIndex, EntryInfo.Key);
            return default;
        }

        protected abstract string GetNamePrefix(T item);

        protected abstract string ValidateItemSource(PdfBasicObject value, int operandIndex);

        /// <summary>
        /// Overwrites whatever is stored under key; unlike Add it leaves item.ResourceKey
        /// unchanged.
        /// </summary>
        internal void Replace(PdfName key, T item)
            => this.GetProviderEditableDictionary()[key] = ToSettableEntryValue(ConvertBackResource(item));

        internal void Add(PdfName name, T item)
        {
            this.GetProviderEditableDictionary().Add(name, ToSettableEntryValue(ConvertBackResource(item)));
            // Recording the name and this collection lets a later GetOrAdd return the name without
            // scanning.
            item.ResourceKey = new PdfResourceKey(name, this);
        }

        /// <summary>
        /// Next numeric suffix for generated names; it only grows until ClearResourceKeys resets it
        /// to 0.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int nameCount;

        /// <summary>
        /// Fast path: a ResourceKey already pointing at this collection. Next, an existing entry
        /// found by scanning is reused and recorded. Otherwise the item is added under its
        /// remembered name if that name belongs to no container and is free here, else under a
        /// generated one.
        /// </summary>
        internal PdfName GetOrAdd(T item)
        {
            var itemResourceKey = item.ResourceKey;
            if (itemResourceKey.Container == this)
                return item.ResourceKey.Name;
            var key = GetKeyForItem(item);
            if (key == null)
            {
                // Example: an item keyed GS0 for another collection has a non-null Container, so
                // it gets a name from GetNextFreeName even when GS0 is free here.
                if (item.ResourceKey.Container != null || (key = item.ResourceKey.Name) == null || Contains(key))
                    key = GetNextFreeName(item);
                this.Add(key, item);
            }
            else
                item.ResourceKey = new PdfResourceKey(key, this);
            return key;
        }

        /// <summary>
        /// Appends the counter to the subclass prefix, skipping taken names. Example: prefix GS,
        /// nameCount 0 and an existing GS0 try GS0, then return GS1, leaving nameCount at 2.
        /// </summary>
        PdfName GetNextFreeName(T item)
        {
            var prefix = GetNamePrefix(item);
            PdfName name;
            do
            {
                name = PdfName.Create(prefix + nameCount++);
            } while (Contains(name));
            return name;
        }

        /// <summary>
        /// Direct values are wrapped in a new indirect object so each added resource is stored as a
        /// reference; values already indirect are stored as returned by AsSettable.
        /// </summary>
        static PdfBasicObject ToSettableEntryValue(PdfBasicObject value)
        {
            value = value.AsSettable();
            return value.IsDirect ? PdfIndirectObject.Create(value) : value;
        }

        bool Contains(PdfName name)
        {
            var dictionary = Dictionary;
            return dictionary != null && dictionary.ContainsKey(name);
        }

        /// <summary>
        /// Resets every item's ResourceKey, not only those pointing here, and restarts generated
        /// names from 0.
        /// </summary>
        internal void ClearResourceKeys()
        {
            nameCount = 0;
            using (var enmerator = GetEnumerator())
            {
                while (enmerator.MoveNext())
                  enmerator.Current.ResourceKey = default;
            }
        }
    }
}
