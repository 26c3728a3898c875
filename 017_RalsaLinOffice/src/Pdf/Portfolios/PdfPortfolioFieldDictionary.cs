/*
 * Presents a portfolio's Schema dictionary as an ordered collection of name-to-field pairs,
 * wrapping each stored value as a PdfPortfolioField when it is read. The schema is read lazily
 * from the portfolio dictionary and cached. It is created only when something is added, and it is
 * removed from the portfolio entirely once its last field goes. Index-based reads walk the
 * dictionary's enumeration order, so positions follow that order, and setting or inserting
 * anywhere but the end is refused. Every removal path also drops the key from the portfolio's
 * SortLevels, and pair matching compares the stored basic object by reference.
 */
namespace RalsaLin.Office.Pdf.Portfolios
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Diagnostics.CodeAnalysis;
    using RalsaLin.Office.Pdf.Objects;

    internal sealed partial class PdfPortfolioFieldDictionary : PdfCollection<KeyValuePair<PdfName, PdfPortfolioField>>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfPortfolio portfolio;

        /// <summary>
        /// Holds the cached result of reading the portfolio's Schema entry. Defined but null means
        /// no schema exists; undefined makes the next Schema read look again.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Defined<PdfDictionary> schema;

        internal PdfPortfolioFieldDictionary(PdfPortfolio portfolio) : base(null)
        {
            this.portfolio = portfolio;
        }
    }

    partial class PdfPortfolioFieldDictionary
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDictionary Schema
        {
            get
            {
                // On first access only, fetch the schema and strip any Type entry, so that counts,
                // indexes and enumeration see field entries alone.
                if (!this.schema.IsDefined)
                {
                    PdfDictionary dict = (PdfDictionary)this.portfolio.Dictionary[SchemaEntryInfo];
                    if (dict != null && dict.ContainsKey(PdfDictionary.TypeEntryInfo.Key))
                    {
                        // The removal runs while the dictionary is temporarily transparent, and
                        // disposing the resetter ends that state.
                        using (PdfBasicContainer.NonTransparentResetter resetter = dict.SetTemporaryTransparent())
                        {
                            dict.Remove(PdfDictionary.TypeEntryInfo.Key);
                        }
                    }

                    // A null result is cached as well, so a portfolio without a schema is not
                    // re-read on every access.
                    this.schema = dict;
                }

                return this.schema.Value;
            }
        }

        /// <summary>
        /// Returns the cached schema. When none exists, it creates an empty one, caches it and
        /// stores it under Schema in the portfolio dictionary, so later additions land in the
        /// document.
        /// </summary>
        private PdfDictionary GetOrCreateSchema()
        {
            PdfDictionary schema = this.Schema;
            if (schema == null)
            {
                schema = PdfDictionary.Create(1);
                this.schema = schema;
                this.portfolio.Dictionary[SchemaEntryInfo] = schema;
            }

            return schema;
        }

        private void RemoveSchema()
        {
            // Resetting to undefined rather than caching null means the next Schema read consults
            // the portfolio dictionary again, which by then has no entry.
            this.schema = default;
            this.portfolio.Dictionary.Remove(SchemaEntryInfo.Key);
        }
    }

    partial class PdfPortfolioFieldDictionary
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo SchemaEntryInfo = new PdfDictionaryEntryInfo("Schema", PdfValueTypes.Dictionary, 379, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);
    }

    partial class PdfPortfolioFieldDictionary
    {
        internal override PdfDictionary Dictionary
        {
            get { return this.Schema; }
        }

        internal override PdfBasicCollection Source
        {
            get { return this.Schema; }
        }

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
    }

    partial class PdfPortfolioFieldDictionary
    {
        /// <summary>
        /// Fills the schema with eight default columns, ordered 0 to 7 with the file name first.
        /// Only Description and FileName are editable, and only the compressed size and creation
        /// date start hidden.
        /// </summary>
        internal override void Initialize()
        {
            PdfDictionary schema = this.GetOrCreateSchema();
            schema.Add(AFRelationshipName, new PdfPortfolioField("Relationship", PdfPortfolioFieldDataType.AssociatedRelationship, 6, false, true).ToBasicObject());
            schema.Add(CompressedSizeName, new PdfPortfolioField("Compressed size", PdfPortfolioFieldDataType.CompressedSize, 7, true, true).ToBasicObject());
            schema.Add(CreationDateName, new PdfPortfolioField("Created", PdfPortfolioFieldDataType.CreationDate, 4, true, true).ToBasicObject());
            schema.Add(DescriptionName, new PdfPortfolioField("Description", PdfPortfolioFieldDataType.Description, 1, false, false).ToBasicObject());
            schema.Add(FileNameName, new PdfPortfolioField("Name", PdfPortfolioFieldDataType.Name, 0, false, false).ToBasicObject());
            schema.Add(ModDateName, new PdfPortfolioField("Modified", PdfPortfolioFieldDataType.ModificationDate, 2, false, true).ToBasicObject());
            schema.Add(SizeName, new PdfPortfolioField("Size", PdfPortfolioFieldDataType.Size, 3, false, true).ToBasicObject());
            schema.Add(adobeOrderName, new PdfPortfolioField("Order", PdfPortfolioFieldDataType.Number, 5, false, true).ToBasicObject());
        }
    }

    partial class PdfPortfolioFieldDictionary
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfName AFRelationshipName = PdfName.Intern("AFRelationship");

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfName CompressedSizeName = PdfName.Intern("CompressedSize");

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfName CreationDateName = PdfName.Intern("CreationDate");

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfName DescriptionName = PdfName.Intern("Description");

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfName FileNameName = PdfName.Intern("FileName");

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfName ModDateName = PdfName.Intern("ModDate");

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfName SizeName = PdfName.Intern("Size");

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfName adobeOrderName = PdfName.Intern("adobe:Order");
    }

    partial class PdfPortfolioFieldDictionary
    {
        /// <summary>
        /// The field is built before the key, so a null or empty name fails in the Name setter with
        /// ArgumentNullException. A name equal to Type is rejected next, and the pair then goes
        /// through the base collection's Add.
        /// </summary>
        public KeyValuePair<PdfName, PdfPortfolioField> Add(PdfPortfolioFieldDataType dataType, string name)
        {
            PdfPortfolioField field = PdfPortfolioField.Create(dataType, name);
            PdfName key = PdfName.Create(name);
            if (PdfDictionary.TypeEntryInfo.Key.Equals(key))
            {
                throw new ArgumentException("Key named 'Type' is reserved and cannot be used.");
            }

            var kvPair = new KeyValuePair<PdfName, PdfPortfolioField>(PdfName.Create(name), field);
            this.Add(kvPair);
            return kvPair;
        }

        public PdfPortfolioField this[PdfName key]
        {
            get
            {
                PdfDictionary schema = this.Schema;
                // Yields null both when no schema exists and when the key is absent. A found entry
                // is wrapped, reusing any wrapper already attached to it.
                return schema != null && schema.TryGetValue(key, out PdfBasicObject obj) ? PdfPortfolioField.FromBasicObject(obj) : null;
            }
            [param: DisallowNull]
            set
            {
                if (PdfDictionary.TypeEntryInfo.Key.Equals(key))
                {
                    throw new ArgumentException("Key named 'Type' is reserved and cannot be used.");
                }

                // The schema is created on demand, and the value is assigned through the schema
                // indexer as the field's indirect reference or its dictionary.
                PdfDictionary schema = this.GetOrCreateSchema();
                schema[key] = (value ?? throw new ArgumentNullException(nameof(value))).ToBasicObject();
            }
        }

        public bool Contains(PdfName key)
        {
            return this.Schema?.ContainsKey(key) ?? false;
        }

        public bool Remove(PdfName key)
        {
            PdfDictionary schema = this.Schema;
            // Deleting the last field removes the whole Schema entry. The key is also dropped from
            // SortLevels, so sorting does not keep naming a field that no longer exists.
            if (schema != null && schema.Remove(key))
            {
                if (schema.Count == 0)
                {
                    this.RemoveSchema();
                }

                this.portfolio.SortLevels.Remove(key);
                return true;
            }

            return false;
        }
    }

    partial class PdfPortfolioFieldDictionary
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int CountCore => this.Schema?.Count ?? 0;

        private protected override int ItemCount => this.CountCore;

        private protected override bool IsItemsFixedSize => this.Schema?.IsReadOnly ?? false;

        private protected override bool IsItemsSynchronized => ((ICollection)this.Schema)?.IsSynchronized ?? false;

        internal override bool IsItemsReadOnly => this.Schema?.IsReadOnly ?? false;

        private protected override int ItemsVersion => this.Schema?.Version ?? 0;

        private protected override object ItemsSyncRoot => ((ICollection)this.Schema)?.SyncRoot;

        private protected override KeyValuePair<PdfName, PdfPortfolioField> ConvertItem(PdfBasicObject value)
        {
            throw new NotSupportedException();
        }

        private protected override PdfBasicObject ConvertBackItem(KeyValuePair<PdfName, PdfPortfolioField> item)
        {
            throw new NotSupportedException();
        }

        /// <summary>
        /// Walks the schema in enumeration order up to the requested position, so the cost grows
        /// with the index. For index 2, i is 0 at the first entry and 1 at the second, and the
        /// third entry matches and is returned.
        /// </summary>
        private protected override KeyValuePair<PdfName, PdfPortfolioField> GetItem(int index)
        {
            if (index < 0 || index >= this.CountCore)
            {
                throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, this.CountCore - 1));
            }

            int i = 0;

            foreach (PdfDictionaryEntry entry in this.Schema)
            {
                if (i++ == index)
                {
                    return new KeyValuePair<PdfName, PdfPortfolioField>(entry.Key, PdfPortfolioField.FromBasicObject(entry.Value));
                }
            }

            // Reached only if the schema yields fewer entries than CountCore reported at the range
            // check.
            return default;
        }

        private protected override void SetItem(int index, KeyValuePair<PdfName, PdfPortfolioField> item)
        {
            throw new NotSupportedException("Collection is ordered so index based set or insert operations are not supported.");
        }

        private protected override void AddItem(KeyValuePair<PdfName, PdfPortfolioField> item)
        {
            // A null field is refused before the schema is created, so a failed add leaves no
            // empty Schema entry behind.
            if (item.Value == null)
            {
                throw new ArgumentNullException(nameof(item));
            }

            this.GetOrCreateSchema().Add(item.Key, item.Value.ToBasicObject());
        }

        private protected override void InsertItem(int index, KeyValuePair<PdfName, PdfPortfolioField> item)
        {
            // Only an append at the current count is accepted, and it is forwarded to AddItem.
            // With 8 fields, index 8 works and index 3 throws.
            if (index != this.CountCore)
            {
                throw new NotSupportedException("Collection is ordered so index based set or insert operations are not supported.");
            }

            this.AddItem(item);
        }

        private protected override void RemoveItem(int index)
        {
            // GetItem performs the range check, so an out-of-range index throws before anything is
            // removed. The same empty-schema cleanup and SortLevels removal as in Remove follow.
            KeyValuePair<PdfName, PdfPortfolioField> item = this.GetItem(index);

            PdfDictionary schema = this.Schema;
            schema.Remove(item.Key);
            if (schema.Count == 0)
            {
                this.RemoveSchema();
            }

            this.portfolio.SortLevels.Remove(item.Key);
        }

        private protected override bool RemoveElementItem(KeyValuePair<PdfName, PdfPortfolioField> item)
        {
            PdfDictionary schema = this.Schema;
            PdfBasicObject value = item.Value?.ToBasicObject();
            // A pair matches only when its key is present and the stored object is the very same
            // reference as the field's basic object. A field backed by another dictionary with
            // equal entries does not match.
            if (schema != null && schema.TryGetValue(item.Key, out PdfBasicObject existing) && (object)existing == value)
            {
                schema.Remove(item.Key);
                if (schema.Count == 0)
                {
                    this.RemoveSchema();
                }

                this.portfolio.SortLevels.Remove(item.Key);
                return true;
            }

            return false;
        }

        private protected override void ClearItems()
        {
            // Clearing drops the whole Schema entry rather than emptying it, and it empties
            // SortLevels because no field keys remain.
            this.RemoveSchema();
            this.portfolio.SortLevels.Clear();
        }

        private protected override int IndexOfItem(KeyValuePair<PdfName, PdfPortfolioField> item)
        {
            if (this.CountCore == 0)
            {
                return -1;
            }

            int index = 0;
            PdfDictionary.Enumerator dictionaryEnumerator = this.Schema.GetEnumerator();
            PdfBasicObject value = item.Value?.ToBasicObject();
            while (dictionaryEnumerator.MoveNext())
            {
                PdfDictionaryEntry entry = dictionaryEnumerator.Current;
                // Uses the same key-plus-reference rule as RemoveElementItem. The returned index
                // counts entries in enumeration order, matching GetItem's positions.
                if (entry.Key.Equals(item.Key) && (object)entry.Value == value)
                {
                    return index;
                }

                index++;
            }

            return -1;
        }

        private protected override bool ContainsItem(KeyValuePair<PdfName, PdfPortfolioField> item)
        {
            return this.IndexOfItem(item) >= 0;
        }

        private protected override void CopyItemsTo(KeyValuePair<PdfName, PdfPortfolioField>[] array, int arrayIndex)
        {
            // Checks that the target array has room for CountCore items from arrayIndex on, then
            // fills it through the struct enumerator in schema order.
            PdfCollection.VerifyCopyToArray(array, arrayIndex, this.CountCore);
            foreach (KeyValuePair<PdfName, PdfPortfolioField> entry in this)
            {
                array[arrayIndex++] = entry;
            }
        }
    }

    partial class PdfPortfolioFieldDictionary
    {
        public struct Enumerator : IEnumerator<KeyValuePair<PdfName, PdfPortfolioField>>
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private PdfDictionary.Enumerator schemaEnumerator;

            internal Enumerator(PdfDictionary schema)
            {
                // A missing schema is replaced by an empty read-only dictionary, so enumerating a
                // portfolio without a schema ends at once.
                this.schemaEnumerator = (schema ?? PdfDictionary.EmptyReadOnly).GetEnumerator();
            }

            public KeyValuePair<PdfName, PdfPortfolioField> Current
            {
                get
                {
                    PdfDictionaryEntry pair = this.schemaEnumerator.Current;
                    // Each read of Current wraps the value through FromBasicObject, which returns
                    // the wrapper already attached to that dictionary if there is one.
                    return new KeyValuePair<PdfName, PdfPortfolioField>(pair.Key, PdfPortfolioField.FromBasicObject(pair.Value));
                }
            }

            public bool MoveNext()
            {
                return this.schemaEnumerator.MoveNext();
            }

            public void Dispose()
            {
            }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            object IEnumerator.Current => this.Current;

            void IEnumerator.Reset()
            {
                ((IEnumerator)this.schemaEnumerator).Reset();
            }
        }

        public Enumerator GetEnumerator()
        {
            return new Enumerator(this.Schema);
        }

        private protected override IEnumerator<KeyValuePair<PdfName, PdfPortfolioField>> GetItemsEnumerator()
        {
            return this.GetEnumerator();
        }
    }
}
