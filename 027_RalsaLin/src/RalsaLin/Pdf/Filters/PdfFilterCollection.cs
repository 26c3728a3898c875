/*
 * Presents a stream's Filter and DecodeParms entries as one editable list of PdfFilter objects.
 * Each entry can be absent, a single name or dictionary, or an array, and every read and write
 * switches on that shape. Writes promote a single value to an array when a second slot is needed.
 * Removals collapse an array back to a single value or null when it drops to one or zero entries.
 * Read-only arrays are cloned and the clone is stored back before editing, and enumerators detect
 * edits by comparing a Version snapshot.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using RalsaLin.Collections;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Filters
{
	[ComVisible(false)]
	[DebuggerDisplay("Count = {Count}")]
	[DebuggerTypeProxy(typeof(EnumerableDebugView<>))]
	internal abstract class PdfFilterCollection : IList<PdfFilter>
	{
		#region declarations

		/// <summary>
		/// Change stamp for enumerators: -1 for a single name, -2 for null or any other object,
		/// otherwise the array's own version, so a change of shape between these alters the value.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private int Version
		{
			get
			{
				switch (Filter)
				{
					case PdfName _:
						return -1;

					case PdfArray filters:
						return filters.Version;

					default:
						return -2;
				}
			}
		}

		/// <summary>
		/// Item rules used when reading or writing Filter array entries: each entry must be a name.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfArrayItemInfo FilterItemInfo = new PdfArrayItemInfo(PdfValueTypes.Name, 28, PdfValueOptions.Required);

		/// <summary>
		/// Item rules for DecodeParms array entries: each entry may be null or a dictionary and is
		/// optional.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfArrayItemInfo DecodeParmsItemInfo = new PdfArrayItemInfo(PdfValueTypes.Null | PdfValueTypes.Dictionary, 28, PdfValueOptions.Optional);

		#endregion
		#region Filter

		/// <summary>
		/// Backing entry supplied by the derived class; it may hold null, a PdfName or a PdfArray.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected abstract PdfBasicObject Filter { get; set; }

		#endregion
		#region DecodeParms

		/// <summary>
		/// Backing entry supplied by the derived class; it may hold null, a PdfDictionary or a
		/// PdfArray whose slots line up with the filters by index.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected abstract PdfBasicObject DecodeParms { get; set; }

		#endregion
		#region Constructor

		private protected PdfFilterCollection()
		{
		}

		#endregion
		#region CryptFilter

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfCryptFilter CryptFilter
		{
			get
			{
				// Only the first filter is checked, so a crypt filter at any later position yields
				// null.
				if (Count > 0)
				{
					PdfFilter filter = this[0];
					if (filter.FilterType == PdfFilterType.Crypt)
						return (PdfCryptFilter)filter;
				}
				return null;
			}
		}

		#endregion
		#region CanDecode

		/// <summary>
		/// True on an empty collection, because All over no items is true.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool CanDecode => this.All((PdfFilter filter) => filter.CanOpen(PdfStreamDataMode.Read));

		#endregion
		#region Open

		internal Stream Open(Stream stream, PdfStreamDataMode mode, PdfStream parentStream, Predicate<PdfFilter>? filterSelector = null)
		{
			// With a parent stream, only its first DecodedFilterCount filters are applied; for
			// example, with three filters and a DecodedFilterCount of 2, filters 0 and 1 wrap the
			// stream and filter 2 is left alone.
			int
				i = 0,
				endIndex = parentStream?.DecodedFilterCount ?? Count;
			while (i < endIndex)
			{
				PdfFilter filter = this[i];
				// A filter rejected by the selector is skipped, but i still advances, so later
				// filters keep their positions.
				if (filterSelector is null || filterSelector(filter))
					stream = filter.Open(mode, stream, parentStream);
				++i;
			}
			return stream;
		}

		#endregion
		#region AddFilter

		public PdfFilter AddFilter(PdfFilterType filterType)
		{
			// The new filter goes at the end, and only its name is inserted, so it starts with no
			// decode parameters.
			int filterIndex = Count;
			InsertFilterName(filterIndex, PdfEnum.GetName(filterType));
			return this[filterIndex];
		}

		public TPdfFilter AddFilter<TPdfFilter>() where TPdfFilter : PdfFilter =>
			(TPdfFilter)AddFilter(PdfFilter.GetPdfFilterType(typeof(TPdfFilter)));

		#endregion
		#region IList<PdfFilter>

		/// <summary>
		/// A Filter entry of any other object type counts as empty.
		/// </summary>
		public int Count => Filter switch
		{
			null => 0,
			PdfName => 1,
			PdfArray filters => filters.Count,
			_ => 0,
		};

		public PdfFilter this[int index]
		{
			get
			{
				VerifyIndex(index);
				// The filter is built from the name stored at this index and bound to this
				// collection and index.
				return PdfFilter.Create(GetFilterType(index), this, index);
			}

			set
			{
				VerifyIndex(index);
				if (value is null) throw new ArgumentNullException(nameof(value));
				SetFilterName(index, value.Name);
				// The source filter's parameters are deep-cloned so that the two collections share
				// nothing; a filter without parameters clears this slot.
				SetDecodeParmsDictionary(index, value.DecodeParms?.Clone(true));
			}
		}

		public void Insert(int index, PdfFilter filter)
		{
			VerifyInsertIndex(index);
			if (filter is null) throw new ArgumentNullException(nameof(filter));
			// The name goes in first so that the filter count already covers the index when the
			// parameters slot is inserted.
			InsertFilterName(index, filter.Name);
			InsertDecodeParmsDictionary(index, filter.DecodeParms?.Clone(true));
		}

		public void Add(PdfFilter filter) => Insert(Count, filter);

		public void RemoveAt(int index)
		{
			VerifyIndex(index);
			RemoveFilterName(index);
			RemoveDecodeParmsDictionary(index);
		}

		public int IndexOf(PdfFilter filter) =>
			filter is null || !ReferenceEquals(filter.Parent, this) ? -1 : filter.Index;

		public bool Remove(PdfFilter filter)
		{
			int filterIndex = IndexOf(filter);
			if (filterIndex >= 0)
			{
				RemoveAt(filterIndex);
				return true;
			}
			return false;
		}

		public void Clear()
		{
			// Both entries are cleared together so that no parameters are left over without their
			// filters.
			Filter = null;
			DecodeParms = null;
		}

		public bool Contains(PdfFilter filter) => filter is not null && ReferenceEquals(filter.Parent, this);

		public void CopyTo(PdfFilter[] array, int arrayIndex)
		{
			if (array is null) throw new ArgumentNullException(nameof(array));
			// The unsigned cast also rejects negative values, and arrayIndex equal to the array
			// length is allowed when nothing needs copying.
			if ((uint)arrayIndex > (uint)array.Length) throw new ArgumentOutOfRangeException(nameof(arrayIndex), 0, "Argument is less than zero.");
			int
				length = Count,
				targetLength = array.Length - arrayIndex;
			if (targetLength < length)
				throw new ArgumentException("The number of elements in the source collection is greater than the available space from index to the end of the destination array.", nameof(array));
			for (int i = 0; i < length; i++)
				array[arrayIndex + i] = this[i];
		}

		public Enumerator GetEnumerator() => new Enumerator(this);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool ICollection<PdfFilter>.IsReadOnly => false;

		IEnumerator<PdfFilter> IEnumerable<PdfFilter>.GetEnumerator() => GetEnumerator();
		IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();

		/// <summary>
		/// Struct enumerator whose fields hold the collection, the version snapshot taken at
		/// creation, the next index to read and the filter last returned.
		/// </summary>
		public struct Enumerator : IEnumerator<PdfFilter>
		{
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private readonly PdfFilterCollection collection;
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private readonly int version;
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private int index;
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private PdfFilter? current;

			internal Enumerator(PdfFilterCollection collection)
			{
				this.collection = collection;
				version = collection.Version;
				index = 0;
				current = null;
			}

			public PdfFilter Current => current!;

			public bool MoveNext()
			{
				PdfFilterCollection _collection = collection;
				// Fast path: the version still matches and the index is in range, so the next
				// filter is read and the index advances.
				if (version == _collection.Version && (uint)index < (uint)_collection.Count)
				{
					current = _collection[index];
					++index;
					return true;
				}
				return MoveNextRare();
			}

			/// <summary>
			/// Throws when the collection changed; otherwise parks the index at Count + 1 so the
			/// non-generic Current can tell "after the end" apart from the last item.
			/// </summary>
			private bool MoveNextRare()
			{
				if (version != collection.Version)
					throw new InvalidOperationException("The collection was modified after the enumerator was created.");
				unchecked
				{
					index = collection.Count + 1;
				}
				current = null;
				return false;
			}

			public void Dispose()
			{
			}

			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			object IEnumerator.Current
			{
				get
				{
					// Index 0 means MoveNext was never called; Count + 1 means enumeration ended.
					// After the last successful MoveNext the index equals Count, so Current is
					// still valid there.
					int
						_index = index,
						collectionIndex = unchecked(collection.Count + 1);
					if (_index == 0 || _index == collectionIndex)
						throw new InvalidOperationException("The enumerator is positioned before the first element of the collection or after the last element.");
					return Current;
				}
			}

			void IEnumerator.Reset()
			{
				if (version != collection.Version)
					throw new InvalidOperationException("The collection was modified after the enumerator was created.");
				index = 0;
				current = null;
			}
		}

		#endregion
		#region Filter array functions

		/// <summary>
		/// Returns the final filter and its index, or null with -1 when the collection is empty.
		/// </summary>
		internal PdfFilter? GetLast(out int lastFilterIndex)
		{
			int count = Count;
			if (count > 0)
			{
				lastFilterIndex = --count;
				return this[count];
			}
			lastFilterIndex = -1;
			return null;
		}

		private void VerifyIndex(int index)
		{
			// The unsigned cast makes negative indexes fail the same check as indexes that are too
			// large.
			if ((uint)index >= (uint)Count)
				throw new ArgumentOutOfRangeException(nameof(index), index,
					"Index is greater or equal to the count of this PDF filter collection instance or less than zero.");
		}

		/// <summary>
		/// Insert may target Count itself, which appends.
		/// </summary>
		private void VerifyInsertIndex(int index)
		{
			if ((uint)index > (uint)Count)
				throw new ArgumentOutOfRangeException(nameof(index), index,
					"Index is greater or equal to the count of this PDF filter collection instance or less than zero.");
		}

		/// <summary>
		/// Returns null for out-of-range indexes instead of throwing, and a single name only
		/// answers index 0.
		/// </summary>
		internal PdfName? GetFilterName(int index)
		{
			switch (Filter)
			{
				case PdfName name:
					return index == 0 ? name : null;

				case PdfArray filters:
					return index < 0 || index >= filters.Count ? null : filters.GetValue<PdfName>(index, FilterItemInfo);

				default:
					return null;
			}
		}

		private void SetFilterName(int index, PdfName name)
		{
			switch (Filter)
			{
				case null:
					// With no filters, only index 0 is writable; any other index makes VerifyIndex
					// throw, because Count is 0.
					if (index == 0)
						Filter = name;
					else
						VerifyIndex(index);
					break;

				case PdfName oldName:
					if (index == 0)
					{
						Filter = name;
					}
					else
					{
						// A second position is needed, so the existing single name becomes entry 0
						// of a new array.
						PdfArray? filters = PdfArray.Create();
						filters.Add(oldName);
						filters[index, FilterItemInfo] = name;
						Filter = filters;
					}
					break;

				case PdfArray filters:
					// Writing index 0 of an array with at most one entry stores the plain name and
					// drops the array.
					if (index == 0 && filters.Count <= 1)
					{
						Filter = name;
						break;
					}
					// A read-only array is cloned, edited and stored back; the original is not
					// touched.
					if (filters.IsReadOnly)
					{
						filters = filters.Clone(true);
						filters[index, FilterItemInfo] = name;
						Filter = filters;
						break;
					}
					filters[index, FilterItemInfo] = name;
					break;

				default:
					break;
			}
		}

		private void InsertFilterName(int index, PdfName name)
		{
			switch (Filter)
			{
				case null:
					if (index == 0)
						Filter = name;
					else
						VerifyInsertIndex(index);
					break;

				// The single name becomes entry 0 of a new array, and the new name is inserted
				// around it: index 0 puts it before the old name, index 1 after it.
				case PdfName oldName:
					{
						PdfArray? filters = PdfArray.Create();
						filters.Add(oldName);
						filters.InsertValue(index, FilterItemInfo, name);
						Filter = filters;
						break;
					}

				// Unlike removal, insertion never collapses the array.
				case PdfArray filters:
					if (filters.IsReadOnly)
					{
						filters = filters.Clone(true);
						filters.InsertValue(index, FilterItemInfo, name);
						Filter = filters;
						break;
					}
					filters.InsertValue(index, FilterItemInfo, name);
					break;
			}
		}

		private void RemoveFilterName(int index)
		{
			switch (Filter)
			{
				case null:
					VerifyIndex(index);
					break;

				case PdfName _:
					if (index == 0)
						Filter = null;
					else
						VerifyIndex(index);
					break;

				case PdfArray filters:
					if (filters.IsReadOnly)
					{
						filters = filters.Clone(true);
						filters.RemoveValueAt(index, FilterItemInfo);
						Filter = filters;
					}
					else
					{
						filters.RemoveValueAt(index, FilterItemInfo);
					}
					// After a removal, an empty array becomes null and a one-entry array becomes
					// that plain entry, so the single-value form comes back.
					switch (filters.Count)
					{
						case 0:
							Filter = null;
							break;

						case 1:
							Filter = filters[0];
							break;
					}
					break;
			}
		}

		/// <summary>
		/// A lone dictionary belongs to filter 0 only; other indexes read as null.
		/// </summary>
		internal PdfDictionary? GetDecodeParmsDictionary(int index)
		{
			switch (DecodeParms)
			{
				case PdfDictionary dictionary:
					return index == 0 ? dictionary : null;

				case PdfArray dictionaries:
					return dictionaries.GetValue<PdfDictionary>(index, DecodeParmsItemInfo);

				default:
					return null;
			}
		}

		/// <summary>
		/// Returns a dictionary that can be changed in place; a missing or read-only one is
		/// replaced by a new or cloned dictionary, which is stored first so that edits land in the
		/// collection.
		/// </summary>
		internal PdfDictionary? GetEditableDecodeParmsDictionary(int index)
		{
			PdfDictionary? dictionary = GetDecodeParmsDictionary(index);
			if (dictionary is not null && !dictionary.IsReadOnly)
				return dictionary;
			dictionary = dictionary is null ? PdfDictionary.Create() : dictionary.Clone(true);
			SetDecodeParmsDictionary(index, dictionary);
			return dictionary;
		}

		private void SetDecodeParmsDictionary(int index, PdfDictionary? decodeParmsDictionary)
		{
			switch (DecodeParms)
			{
				case null:
					// Clearing a slot that does not exist needs no change.
					if (decodeParmsDictionary is not null)
					{
						if (index == 0)
						{
							DecodeParms = decodeParmsDictionary;
						}
						else
						{
							PdfArray? decodeParmsDictionaries = PdfArray.Create(index + 1);
							DecodeParms = decodeParmsDictionaries;
							decodeParmsDictionaries[index, DecodeParmsItemInfo] = decodeParmsDictionary;
						}
					}
					break;

				case PdfDictionary oldDictionary:
					// At index 0 the lone dictionary is replaced; passing null removes it.
					if (index == 0)
					{
						DecodeParms = decodeParmsDictionary;
					}
					else if (decodeParmsDictionary is not null)
					{
						PdfArray decodeParmsDictionaries = PdfArray.Create(index + 1);
						DecodeParms = null;
						decodeParmsDictionaries.Add(oldDictionary);
						DecodeParms = decodeParmsDictionaries;
						decodeParmsDictionaries[index, DecodeParmsItemInfo] = decodeParmsDictionary;
					}
					break;

				case PdfArray decodeParmsDictionaries:
					if (index == 0 && decodeParmsDictionaries.Count <= 1)
					{
						DecodeParms = decodeParmsDictionary;
						break;
					}
					// Clearing a slot past the end of the array is skipped, because that slot
					// already reads as null.
					if (decodeParmsDictionary is not null || index < decodeParmsDictionaries.Count)
					{
						if (decodeParmsDictionaries.IsReadOnly)
							DecodeParms = decodeParmsDictionaries = decodeParmsDictionaries.Clone(true);
						decodeParmsDictionaries[index, DecodeParmsItemInfo] = decodeParmsDictionary;
						if (decodeParmsDictionary is not null)
							break;
						// Once a slot has been cleared, an array left with one or zero entries
						// collapses: its remaining entry is taken out of the array and stored
						// directly, or DecodeParms becomes null.
						switch (decodeParmsDictionaries.Count)
						{
							case 0:
								DecodeParms = null;
								break;

							case 1:
								PdfBasicObject dictionaryOrNull = decodeParmsDictionaries[0]!;
								decodeParmsDictionaries.RemoveAt(0);
								DecodeParms = dictionaryOrNull;
								break;
						}
					}
					break;
			}
		}

		private void InsertDecodeParmsDictionary(int index, PdfDictionary? decodeParmsDictionary)
		{
			switch (DecodeParms)
			{
				case null:
					if (decodeParmsDictionary is not null)
					{
						if (index == 0)
						{
							DecodeParms = decodeParmsDictionary;
						}
						else
						{
							PdfArray decodeParmsDictionaries = PdfArray.Create(index + 1);
							DecodeParms = decodeParmsDictionaries;
							decodeParmsDictionaries.InsertValue(index, DecodeParmsItemInfo, decodeParmsDictionary);
						}
					}
					break;

				case PdfDictionary oldDictionary:
					// The lone dictionary moves to an array when the insertion shifts it (index 0)
					// or adds a real value. Inserting null at index 0 moves the old dictionary to
					// slot 1, keeping it with the filter it belonged to.
					if (index == 0 || decodeParmsDictionary is not null)
					{
						PdfArray decodeParmsDictionaries = PdfArray.Create(index + 1);
						DecodeParms = null;
						decodeParmsDictionaries.Add(oldDictionary);
						DecodeParms = decodeParmsDictionaries;
						decodeParmsDictionaries.InsertValue(index, DecodeParmsItemInfo, decodeParmsDictionary);
					}
					break;

				case PdfArray decodeParmsDictionaries:
					// Inserting null past the end of the array is skipped, since missing trailing
					// slots already read as null.
					if (index == 0 && decodeParmsDictionaries.Count == 0)
						DecodeParms = decodeParmsDictionary;
					else if (decodeParmsDictionary is not null || index < decodeParmsDictionaries.Count)
					{
						if (decodeParmsDictionaries.IsReadOnly)
							DecodeParms = decodeParmsDictionaries = decodeParmsDictionaries.Clone(true);
						decodeParmsDictionaries.InsertValue(index, DecodeParmsItemInfo, decodeParmsDictionary);
					}
					break;
			}
		}

		private void RemoveDecodeParmsDictionary(int index)
		{
			switch (DecodeParms)
			{
				// A lone dictionary is dropped only when filter 0 is removed; removing a later
				// filter leaves it untouched.
				case PdfDictionary _:
					if (index == 0)
						DecodeParms = null;
					break;

				case PdfArray decodeParmsDictionaries:
					// Slots past the end of the array are ignored, because the parameters list may
					// be shorter than the filter list.
					if (index >= 0 && index < decodeParmsDictionaries.Count)
					{
						if (decodeParmsDictionaries.IsReadOnly)
							DecodeParms = decodeParmsDictionaries = decodeParmsDictionaries.Clone(true);
						decodeParmsDictionaries.RemoveValueAt(index, DecodeParmsItemInfo);
						// Collapses as in SetDecodeParmsDictionary, so one remaining dictionary or
						// null is stored directly.
						switch (decodeParmsDictionaries.Count)
						{
							case 0:
								DecodeParms = null;
								break;

							case 1:
								PdfBasicObject dictionaryOrNull = decodeParmsDictionaries[0]!;
								decodeParmsDictionaries.RemoveAt(0);
								DecodeParms = dictionaryOrNull;
								break;
						}
					}
					break;
			}
		}

		private PdfFilterType GetFilterType(int index)
		{
			PdfName? name = GetFilterName(index);
			// The full filter name is tried first, then the abbreviation enum, whose value is cast
			// straight to PdfFilterType; a missing or unknown name gives Unknown.
			PdfFilterType? type = PdfEnum.GetEnum<PdfFilterType>(name);
			if (type is not null)
				return type.Value;
			PdfFilterTypeAbbreviation? abbreviation = PdfEnum.GetEnum<PdfFilterTypeAbbreviation>(name);
			if (abbreviation is not null)
				return (PdfFilterType)abbreviation.Value;
			return PdfFilterType.Unknown;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private int DecodeParmsCount => DecodeParms switch
		{
			null => 0,
			PdfDictionary => 1,
			PdfArray decodeParmsDictionaries => decodeParmsDictionaries.Count,
			_ => 0,
		};

		internal void OptimizeDecodeParms()
		{
			// Trims parameters and drops any that the filters report as not needed.
			int
				parmsCount,
				filterCount = Count;
			// Parameter slots beyond the last filter are removed from the end backward; for
			// example, with 2 filters and 3 slots, only slot 2 is removed.
			for (parmsCount = DecodeParmsCount; --parmsCount >= filterCount;)
				RemoveDecodeParmsDictionary(parmsCount);
			// Filters are visited from last to first, and a filter returning true has its slot
			// cleared, which can collapse the array as trailing slots empty.
			while (--filterCount >= 0)
			{
				if (this[filterCount].OptimizeDecodeParms())
					SetDecodeParmsDictionary(filterCount, null);
			}
		}
		#endregion
	}
}
