/*
 * Exposes the portfolio's Schema dictionary as a collection of name-to-field pairs, where each
 * value is a PdfPortfolioField wrapped around the stored dictionary. The Schema property looks the
 * schema up lazily and caches it in the schema field. GetOrCreateSchema creates and attaches a
 * schema on the first write, and RemoveSchema drops it when the last entry is removed or the
 * collection is cleared. Each removal path also deletes the affected keys from the portfolio's
 * SortLevels, so sort settings only name existing fields. Order follows the schema dictionary's
 * own enumeration, so index-based set and insert are refused, except an insert at the end.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Portfolios
{
	internal sealed class PdfPortfolioFieldDictionary : PdfCollection<KeyValuePair<PdfName, PdfPortfolioField>>
	{
		#region data
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo SchemaEntryInfo = new PdfDictionaryEntryInfo("Schema", PdfValueTypes.Dictionary, 379, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfName AFRelationshipName = PdfName.Intern("AFRelationship");
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfName CompressedSizeName = PdfName.Intern("CompressedSize");
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfName CreationDateName = PdfName.Intern("CreationDate");
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfName DescriptionName = PdfName.Intern("Description");
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfName FileNameName = PdfName.Intern("FileName");
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfName ModDateName = PdfName.Intern("ModDate");
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfName SizeName = PdfName.Intern("Size");
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfName adobeOrderName = PdfName.Intern("adobe:Order");

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private readonly PdfPortfolio portfolio;
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		[System.Diagnostics.CodeAnalysis.SuppressMessage("Style", "IDE0044:Add readonly modifier", Justification = "False positive, value types and mutated.")]
		private Defined<PdfDictionary> schema;
		#endregion
		#region object properties & methods
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private PdfDictionary? Schema
		{
			get
			{
				if (!this.schema.IsDefined)
				{
					var schema = (PdfDictionary?)this.portfolio.Dictionary[SchemaEntryInfo];
					// A Type key in the stored schema is stripped before caching, so counts,
					// indexes and enumeration see only field entries; Add and the indexer refuse
					// the key Type for the same reason. The removal runs inside the scope returned
					// by SetTemporaryTransparent.
					if (schema?.ContainsKey(PdfDictionary.TypeEntryInfo.Key) ?? false)
					{
						using (schema.SetTemporaryTransparent())
						{
							_ = schema.Remove(PdfDictionary.TypeEntryInfo.Key);
						}
					}

					this.schema = schema!;
				}

				return this.schema.Value;
			}
		}

		private PdfDictionary GetOrCreateSchema()
		{
			var schema = this.Schema;
			// A new schema is cached before being stored in the portfolio, so later Schema reads
			// return this instance without another lookup.
			if (schema is null)
			{
				schema = PdfDictionary.Create(1);
				this.schema = schema;

				this.portfolio.Dictionary[SchemaEntryInfo] = schema;
			}

			return schema;
		}

		private void RemoveSchema()
		{
			// The cache and the portfolio entry are reset together so the cached and stored states
			// stay in agreement.
			this.schema = default;

			_ = this.portfolio.Dictionary.Remove(SchemaEntryInfo.Key);
		}

		internal override PdfDictionary Dictionary => this.Schema!;
		internal override PdfBasicCollection Source => this.Schema!;
		/// <summary>
		/// The base collection's array and provider paths throw because items live in a dictionary
		/// rather than an array; item access goes through the item overrides below instead.
		/// </summary>
		internal override PdfArray Items => throw new NotSupportedException();
		internal override IPdfDictionaryProvider DictionaryProvider => throw new NotSupportedException();
		internal override IPdfArrayProvider ArrayProvider => throw new NotSupportedException();
		/// <summary>
		/// With no schema, the collection reports itself writable and empty, since writes create
		/// the schema on demand.
		/// </summary>
		internal override bool IsItemsReadOnly => this.Schema?.IsReadOnly ?? false;
		private protected override bool IsItemsFixedSize => this.Schema?.IsReadOnly ?? false;

		private protected override bool IsItemsSynchronized => ((ICollection?)this.Schema)?.IsSynchronized ?? false;

		private protected override object? ItemsSyncRoot => ((ICollection?)this.Schema)?.SyncRoot;

		/// <summary>
		/// Without a schema the version reads 0; otherwise it is the schema's own version, so
		/// changes to the schema show up in the collection's version.
		/// </summary>
		private protected override int ItemsVersion => this.Schema?.Version ?? 0;

		private protected override int ItemCount => this.CountCore;
		#endregion
		#region static methods
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private int CountCore => this.Schema?.Count ?? 0;
		#endregion
		#region ctors
		internal PdfPortfolioFieldDictionary(PdfPortfolio portfolio)
			: base(null)
		{
			this.portfolio = portfolio;
		}
		#endregion
		#region methods
		internal override void Initialize()
		{
			// Adds eight default columns to the existing or new schema, with orders 0 through 7:
			// file name, description, modified date, size, creation date, the adobe:Order number,
			// relationship and compressed size. Only compressed size and creation date are hidden,
			// and only the name and description columns are editable.
			var schema = this.GetOrCreateSchema();
			schema.Add(AFRelationshipName, new PdfPortfolioField("Relationship", PdfPortfolioFieldDataType.AssociatedRelationship, 6, hidden: false, readOnly: true).ToBasicObject());
			schema.Add(CompressedSizeName, new PdfPortfolioField("Compressed size", PdfPortfolioFieldDataType.CompressedSize, 7, hidden: true, readOnly: true).ToBasicObject());
			schema.Add(CreationDateName, new PdfPortfolioField("Created", PdfPortfolioFieldDataType.CreationDate, 4, hidden: true, readOnly: true).ToBasicObject());
			schema.Add(DescriptionName, new PdfPortfolioField("Description", PdfPortfolioFieldDataType.Description, 1, hidden: false, readOnly: false).ToBasicObject());
			schema.Add(FileNameName, new PdfPortfolioField("Name", PdfPortfolioFieldDataType.Name, 0, hidden: false, readOnly: false).ToBasicObject());
			schema.Add(ModDateName, new PdfPortfolioField("Modified", PdfPortfolioFieldDataType.ModificationDate, 2, hidden: false, readOnly: true).ToBasicObject());
			schema.Add(SizeName, new PdfPortfolioField("Size", PdfPortfolioFieldDataType.Size, 3, hidden: false, readOnly: true).ToBasicObject());
			schema.Add(adobeOrderName, new PdfPortfolioField("Order", PdfPortfolioFieldDataType.Number, 5, hidden: false, readOnly: true).ToBasicObject());
		}

		public KeyValuePair<PdfName, PdfPortfolioField> Add(PdfPortfolioFieldDataType dataType, string name)
		{
			// Building the field first means a null or empty name throws ArgumentNullException
			// from the Name setter before the Type check runs. The same name serves as both the
			// schema key and the display name.
			var value = PdfPortfolioField.Create(dataType, name);
			var key = PdfName.Create(name);
			if (PdfDictionary.TypeEntryInfo.Key.Equals(key))
			{
				throw new ArgumentException("Key named 'Type' is reserved and cannot be used.");
			}

			var result = new KeyValuePair<PdfName, PdfPortfolioField>(PdfName.Create(name), value);
			this.Add(result);

			return result;
		}

		public PdfPortfolioField? this[PdfName key]
		{
			get
			{
				PdfDictionary? schema = this.Schema;
				// Returns null when there is no schema or the key is absent. A found entry is
				// wrapped through FromBasicObject, which reuses any wrapper already attached to
				// its dictionary.
				return schema != null && schema.TryGetValue(key, out PdfBasicObject? item) ? PdfPortfolioField.FromBasicObject(item) : null;
			}

			[param: System.Diagnostics.CodeAnalysis.DisallowNull]
			set
			{
				if (PdfDictionary.TypeEntryInfo.Key.Equals(key))
				{
					throw new ArgumentException("Key named 'Type' is reserved and cannot be used.");
				}

				// Assigning through the indexer creates the schema when none exists yet.
				var schema = this.GetOrCreateSchema();
				schema[key] = value is not null ? value.ToBasicObject() : throw new ArgumentNullException(nameof(value));
			}
		}

		public bool Contains(PdfName key) => this.Schema?.ContainsKey(key) ?? false;

		public bool Remove(PdfName key)
		{
			var schema = this.Schema;
			// Deleting the last field also removes the whole Schema entry from the portfolio. The
			// key is dropped from SortLevels so no sort level refers to a field that no longer
			// exists.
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

		private protected override KeyValuePair<PdfName, PdfPortfolioField> ConvertItem(PdfBasicObject value) => throw new NotSupportedException();

		private protected override PdfBasicObject ConvertBackItem(KeyValuePair<PdfName, PdfPortfolioField> item) => throw new NotSupportedException();

		private protected override KeyValuePair<PdfName, PdfPortfolioField> GetItem(int index)
		{
			// The index is checked against the schema's count, and the error message reports the
			// valid range as 0 to Count - 1.
			if (index < 0 || index >= this.CountCore)
			{
				throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, this.CountCore - 1));
			}

			// The schema is walked in enumeration order up to the requested position, so each
			// lookup takes up to Count steps. For example, index 2 returns the third pair that the
			// schema enumerator yields.
			var i = 0;
			foreach (var item in this.Schema!)
			{
				if (i == index)
				{
					return new KeyValuePair<PdfName, PdfPortfolioField>(item.Key, PdfPortfolioField.FromBasicObject(item.Value));
				}

				i++;
			}

			return default;
		}

		private protected override void SetItem(int index, KeyValuePair<PdfName, PdfPortfolioField> item) => throw new NotSupportedException("Collection is ordered so index based set or insert operations are not supported.");

		private protected override void AddItem(KeyValuePair<PdfName, PdfPortfolioField> item)
		{
			if (item.Value is null)
			{
				throw new ArgumentNullException(nameof(item));
			}

			this.GetOrCreateSchema().Add(item.Key, item.Value.ToBasicObject());
		}

		private protected override void InsertItem(int index, KeyValuePair<PdfName, PdfPortfolioField> item)
		{
			// Only an insert at index Count, which amounts to appending, is accepted. For example,
			// with three fields, index 3 succeeds and index 1 throws.
			if (index != this.CountCore)
			{
				throw new NotSupportedException("Collection is ordered so index based set or insert operations are not supported.");
			}

			this.AddItem(item);
		}

		private protected override void RemoveItem(int index)
		{
			// GetItem supplies both the range check and the key to remove.
			var item = this.GetItem(index);

			var schema = this.Schema!;
			_ = schema.Remove(item.Key);

			if (schema.Count == 0)
			{
				this.RemoveSchema();
			}

			this.portfolio.SortLevels.Remove(item.Key);
		}

		private protected override bool RemoveElementItem(KeyValuePair<PdfName, PdfPortfolioField> item)
		{
			var schema = this.Schema;
			var obj = item.Value?.ToBasicObject();
			// A pair matches only when its key exists and the stored object equals the value's
			// basic object under ==. A pair with a null value matches only if the stored object
			// compares equal to null.
			if (schema != null && schema.TryGetValue(item.Key, out var value) && value == obj)
			{
				_ = schema.Remove(item.Key);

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
			// Clearing drops the Schema entry altogether and empties every sort level, unlike the
			// single removals, which keep the schema while any fields remain.
			this.RemoveSchema();

			this.portfolio.SortLevels.Clear();
		}

		private protected override int IndexOfItem(KeyValuePair<PdfName, PdfPortfolioField> item)
		{
			// A count of zero also covers the missing-schema case, so the Schema! dereference
			// below is reached only when a schema exists.
			if (this.CountCore == 0)
			{
				return -1;
			}

			var index = 0;
			var enumerator = this.Schema!.GetEnumerator();
			var value = item.Value?.ToBasicObject();
			while (enumerator.MoveNext())
			{
				var current = enumerator.Current;
				// Uses the same matching rule as RemoveElementItem: an equal key and a stored
				// object equal under == to the field's basic object.
				if (current.Key.Equals(item.Key) && current.Value == value)
				{
					return index;
				}

				index++;
			}

			return -1;
		}

		private protected override bool ContainsItem(KeyValuePair<PdfName, PdfPortfolioField> item) => this.IndexOfItem(item) >= 0;

		private protected override void CopyItemsTo(KeyValuePair<PdfName, PdfPortfolioField>[] array, int arrayIndex)
		{
			// Checks the array and its room for CountCore items before copying the pairs in
			// enumeration order.
			PdfCollection.VerifyCopyToArray(array, arrayIndex, this.CountCore);

			foreach (var item in this)
			{
				array[arrayIndex++] = item;
			}
		}

		/// <summary>
		/// A missing schema is allowed; the enumerator then walks an empty read-only dictionary.
		/// </summary>
		public Enumerator GetEnumerator() => new(this.Schema);

		private protected override IEnumerator<KeyValuePair<PdfName, PdfPortfolioField>> GetItemsEnumerator() => this.GetEnumerator();
		#endregion
		#region helper classes
		/// <summary>
		/// Struct enumerator over the schema entries that wraps each value with
		/// PdfPortfolioField.FromBasicObject, so a wrapper is fetched or created on every read of
		/// Current.
		/// </summary>
		public struct Enumerator : IEnumerator<KeyValuePair<PdfName, PdfPortfolioField>>
		{
			[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
			private PdfDictionary.Enumerator schemaEnumerator;

			internal Enumerator(PdfDictionary? schema)
			{
				// A null schema is replaced by the shared empty read-only dictionary, so MoveNext
				// returns false at once.
				this.schemaEnumerator = (schema ?? PdfDictionary.EmptyReadOnly).GetEnumerator();
			}

			public KeyValuePair<PdfName, PdfPortfolioField> Current
			{
				get
				{
					var current = this.schemaEnumerator.Current;
					return new(current.Key, PdfPortfolioField.FromBasicObject(current.Value));
				}
			}

			public bool MoveNext() => this.schemaEnumerator.MoveNext();

			/// <summary>
			/// There is nothing to release, and the wrapped dictionary enumerator is not disposed
			/// here.
			/// </summary>
			public void Dispose()
			{
			}

			[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
			object IEnumerator.Current => this.Current;

			void IEnumerator.Reset() => ((IEnumerator)this.schemaEnumerator).Reset();
		}
		#endregion
	}
}
