/*
 * Exposes one category sub-dictionary of a content resources dictionary as an index-based
 * collection of typed wrapper items. Each item is converted from the dictionary value it wraps.
 * The dictionary is reached through a provider built from the resources and an entry description.
 * It may be absent: reads then behave as if it were empty, and the provider's dictionary is set
 * back to null once the last entry goes or the collection is cleared. Positions follow the
 * dictionary's enumeration order. Items record their name and owning collection in ResourceKey,
 * which GetOrAdd reuses before generating a prefixed name. Subclasses supply conversion,
 * validation and the prefix.
 */
namespace RalsaLin.Office.Pdf.Content
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Diagnostics;

    using Objects;

    internal abstract class PdfContentResourceDictionary<T> : PdfCollection<T> where T : PdfContentResource
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IPdfDictionaryProvider dictionaryProvider;

        /// <summary>
        /// Counter appended to the prefix in GetNextFreeName. It only increases, except that
        /// ClearResourceKeys resets it to zero. Duplicate names are still avoided because each
        /// candidate is checked against the dictionary.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int nameCount;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected abstract PdfDictionaryEntryInfo EntryInfo { get; }

        protected abstract string GetNamePrefix(T item);

        /// <summary>
        /// Returns null when the resolved value is acceptable for this category, and otherwise an
        /// error message for the operand at operandIndex; Get treats null as valid.
        /// </summary>
        protected abstract string ValidateItemSource(PdfBasicObject value, int operandIndex);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal sealed override IPdfDictionaryProvider DictionaryProvider => this.dictionaryProvider;

        internal sealed override PdfBasicCollection Source => this.dictionaryProvider.Dictionary;

        internal sealed override PdfDictionary Dictionary => this.dictionaryProvider.Dictionary;

        /// <summary>
        /// There is no backing array: storage is the keyed dictionary, so positions exist only as
        /// enumeration order.
        /// </summary>
        internal sealed override PdfArray Items => null;

        internal PdfContentResourceDictionary(PdfContentResources resources, PdfDictionaryEntryInfo entryInfo) :
            this(PdfDictionaryProvider.Create(resources, entryInfo))
        {
        }

        private PdfContentResourceDictionary(IPdfDictionaryProvider dictionaryProvider) : base(null)
        {
            this.dictionaryProvider = dictionaryProvider;
        }

        /// <summary>
        /// Resolves indirect references through Direct first, so subclasses' ConvertItem always
        /// sees the stored object rather than a reference to it.
        /// </summary>
        private T ConvertResource(PdfBasicObject value) => this.ConvertItem(value.Direct);

        /// <summary>
        /// Stores the converted object's indirect form when it has one, so the entry refers to the
        /// shared object instead of embedding it.
        /// </summary>
        private PdfBasicObject ConvertBackResource(T item) => this.ConvertBackItem(item).IndirectOrSelf;

        /// <summary>
        /// With no dictionary the count is 0 and the collection is neither read-only nor
        /// fixed-size.
        /// </summary>
        private protected sealed override int ItemCount => this.Dictionary?.Count ?? 0;

        private protected sealed override int ItemsVersion => this.Dictionary?.Version ?? 0;

        internal sealed override bool IsItemsReadOnly => this.Dictionary?.IsReadOnly ?? false;

        private protected sealed override bool IsItemsFixedSize => this.Dictionary?.IsReadOnly ?? false;

        private protected sealed override bool IsItemsSynchronized => ((ICollection)this.Dictionary)?.IsSynchronized ?? false;

        private protected sealed override object ItemsSyncRoot => ((ICollection)this.Dictionary)?.SyncRoot;

        /// <summary>
        /// Walks the entries from the start on every call, so indexed access costs time in
        /// proportion to the index; index 2 yields the third entry enumerated. Out-of-range indexes
        /// give the default entry, so callers check the range first.
        /// </summary>
        private PdfDictionaryEntry GetDictionaryEntry(int index)
        {
            int i = 0;
            foreach (var entry in this.Dictionary)
            {
                if (i == index) return entry;
                i++;
            }
            return default;
        }

        private protected sealed override T GetItem(int index)
        {
            // The message states the valid range: with 3 entries it reports 0 to 2.
            if (index < 0 || index >= this.ItemCount) throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, this.ItemCount - 1));
            return this.ConvertResource(this.GetDictionaryEntry(index).Value);
        }

        private protected sealed override void SetItem(int index, T item)
        {
            if (index < 0 || index >= this.ItemCount) throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, this.ItemCount - 1));
            var value = this.ConvertBackResource(item);
            var entry = this.GetDictionaryEntry(index);
            // The key at that position is kept and only its value is replaced; container values
            // pass through AsSettable(false) first.
            this.Dictionary[entry.Key] = value.IsContainer ? ((PdfBasicContainer)value).AsSettable(false) : value;
        }

        private protected sealed override void InsertItem(int index, T item)
        {
            // A new entry needs a name and dictionary order cannot be chosen by position, so items
            // are added through Add or GetOrAdd instead.
            throw new NotSupportedException();
        }

        private protected sealed override void RemoveItem(int index)
        {
            if (index < 0 || index >= this.ItemCount) throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, this.ItemCount - 1));
            this.Dictionary.Remove(this.GetDictionaryEntry(index).Key);
            // Once the last entry is removed, the provider's dictionary is set to null, the same
            // state ClearItems leaves.
            if (this.ItemCount == 0) this.dictionaryProvider.Dictionary = null;
        }

        private protected sealed override void ClearItems()
        {
            // Clears by detaching the whole dictionary through the provider rather than removing
            // entries one by one.
            this.dictionaryProvider.Dictionary = null;
        }

        /// <summary>
        /// Matches by reference against each converted entry, so it finds an item only if
        /// converting its stored value yields that same instance; returns -1 when the dictionary is
        /// absent.
        /// </summary>
        private protected sealed override int IndexOfItem(T item)
        {
            int i = 0;
            var dictionary = this.Dictionary;
            if (dictionary != null)
            {
                foreach (var entry in dictionary)
                {
                    if (ReferenceEquals(this.ConvertResource(entry.Value), item)) return i;
                    i++;
                }
            }
            return -1;
        }

        private protected sealed override bool ContainsItem(T item) => this.IndexOfItem(item) >= 0;

        private protected sealed override IEnumerator<T> GetItemsEnumerator() => this.GetEnumerator();

        /// <summary>
        /// Same identity search as IndexOfItem, returning the entry's name, or null when no entry
        /// or no dictionary exists.
        /// </summary>
        private PdfName GetKeyForItem(T item)
        {
            var dictionary = this.Dictionary;
            if (dictionary != null)
            {
                foreach (var entry in dictionary)
                {
                    if (ReferenceEquals(this.ConvertResource(entry.Value), item)) return entry.Key;
                }
            }
            return null;
        }

        private protected sealed override bool RemoveElementItem(T item)
        {
            var key = this.GetKeyForItem(item);
            if (key != null)
            {
                this.Dictionary.Remove(key);
                // Only resets the item's key if it points at this collection, so a key owned by
                // another collection survives.
                if (ReferenceEquals(item.ResourceKey.Container, this)) item.ResourceKey = default;
            }
            // Runs even when nothing was removed, so an existing but empty dictionary is also
            // detached.
            if (this.ItemCount == 0) this.dictionaryProvider.Dictionary = null;
            return key != null;
        }

        private protected sealed override void CopyItemsTo(T[] array, int arrayIndex)
        {
            // Validates the array and its room for Count items before any element is written.
            PdfCollection.VerifyCopyToArray(array, arrayIndex, this.Count);
            int i = 0;
            foreach (var item in this)
            {
                array[arrayIndex + i] = item;
                i++;
            }
        }

        /// <summary>
        /// Returns the struct enumerator directly so foreach over this type avoids boxing.
        /// </summary>
        public Enumerator GetEnumerator() => new Enumerator(this);

        /// <summary>
        /// Looks up a resource by name for a content operand. It returns null with a message either
        /// when the dictionary or the name is missing, or when ValidateItemSource rejects the
        /// resolved value. Unlike Add, a successful lookup leaves the item's ResourceKey untouched.
        /// </summary>
        internal T Get(PdfName name, int operandIndex, out string message)
        {
            var dictionary = this.Dictionary;
            if (dictionary != null && dictionary.TryGetValue(name, out var value))
            {
                value = value.Direct;
                message = this.ValidateItemSource(value, operandIndex);
                if (message != null) return null;
                return this.ConvertItem(value);
            }
            message = Messages.InvalidOperandNonExistingResource(operandIndex, this.EntryInfo.Key);
            return null;
        }

        /// <summary>
        /// Sets or overwrites the value under key, wrapping direct values as Add does, but does not
        /// update the item's ResourceKey.
        /// </summary>
        internal void Replace(PdfName key, T item) => this.GetProviderEditableDictionary()[key] = ToSettableEntryValue(this.ConvertBackResource(item));

        internal void Add(PdfName name, T item)
        {
            this.GetProviderEditableDictionary().Add(name, ToSettableEntryValue(this.ConvertBackResource(item)));
            // Records the name and this collection on the item, which lets GetOrAdd answer without
            // searching next time.
            item.ResourceKey = new PdfResourceKey(name, this);
        }

        /// <summary>
        /// Resolves a name in three steps. First, an item already keyed to this collection returns
        /// its stored name. Next, an item found by identity adopts the existing key. Otherwise it
        /// is added under a new name. Its own stored name is reused only when it belongs to no
        /// collection and is still free; for example, a key naming another collection forces a
        /// generated name.
        /// </summary>
        internal PdfName GetOrAdd(T item)
        {
            if (ReferenceEquals(item.ResourceKey.Container, this)) return item.ResourceKey.Name;
            var key = this.GetKeyForItem(item);
            if (key == null)
            {
                // Example: prefix "GS", nameCount 0, and "GS0" already present; "GS0" is skipped,
                // "GS1" is chosen, and nameCount ends at 2.
                if (item.ResourceKey.Container != null || (key = item.ResourceKey.Name) == null || this.Contains(key)) key = this.GetNextFreeName(item);
                this.Add(key, item);
            }
            else item.ResourceKey = new PdfResourceKey(key, this);
            return key;
        }

        private PdfName GetNextFreeName(T item)
        {
            var prefix = this.GetNamePrefix(item);
            PdfName name;
            do
            {
                name = PdfName.Create(prefix + this.nameCount++);
            } while (this.Contains(name));
            return name;
        }

        private static PdfBasicObject ToSettableEntryValue(PdfBasicObject value)
        {
            value = value.AsSettable();
            // A direct value is wrapped in a new indirect object, so the dictionary entry stores a
            // reference.
            return value.IsDirect ? PdfIndirectObject.Create(value) : value;
        }

        /// <summary>
        /// False when the sub-dictionary does not exist yet.
        /// </summary>
        private bool Contains(PdfName name) => this.Dictionary is PdfDictionary dictionary && dictionary.ContainsKey(name);

        internal void ClearResourceKeys()
        {
            // Resets the counter and clears the key of each item converted from the current
            // entries, so later GetOrAdd calls start naming afresh.
            this.nameCount = 0;
            using var enumerator = this.GetEnumerator();
            while (enumerator.MoveNext()) enumerator.Current.ResourceKey = default;
        }

        /// <summary>
        /// Converts each value on every read of Current rather than caching it.
        /// </summary>
        public struct Enumerator : IEnumerator<T>
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly PdfContentResourceDictionary<T> resourceDictionary;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly IEnumerator<PdfDictionaryEntry> resourceDictionaryEnumerator;

            internal Enumerator(PdfContentResourceDictionary<T> resourceDictionary)
            {
                this.resourceDictionary = resourceDictionary;
                // With no dictionary it enumerates a new empty one, so MoveNext returns false at
                // once instead of throwing.
                this.resourceDictionaryEnumerator = (resourceDictionary.Dictionary ?? PdfDictionary.Create()).GetEnumerator();
            }

            public T Current => this.resourceDictionary.ConvertResource(this.resourceDictionaryEnumerator.Current.Value);

            public bool MoveNext() => this.resourceDictionaryEnumerator.MoveNext();

            public void Dispose() => this.resourceDictionaryEnumerator.Dispose();

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            object IEnumerator.Current => this.resourceDictionary.ConvertResource(((PdfDictionaryEntry)((IEnumerator)this.resourceDictionaryEnumerator).Current).Value);

            void IEnumerator.Reset() => this.resourceDictionaryEnumerator.Reset();
        }
    }
}
