/*
 * Presents a PDF stream's Filter and DecodeParms values as one editable list of filter objects,
 * where each value may be a single item, an array or absent. Subclasses supply the two backing
 * values, and every list operation reads or rewrites them through the name and decode-parameter
 * helpers. These helpers switch between single-item and array form as the count crosses one, and
 * they clone read-only arrays before editing. Open applies the filters in list order over a
 * stream, and the enumerator uses Version to detect edits made during enumeration.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using RalsaLin.Office.Collections;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Filters
{
	/// <summary>
	/// Represents a chain of <see cref="PdfFilter">filters</see> used in <see cref="PdfBaseStream"/>.
	/// </summary>
	[ComVisible(false), DebuggerDisplay("Count = {Count}"), DebuggerTypeProxy(typeof(EnumerableDebugView<>))]
	internal abstract class PdfFilterCollection : IList<PdfFilter>
	{
		/// <summary>
		/// A PdfName means one filter and a PdfArray means several; any other value, including
		/// null, means no filters.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private protected abstract PdfBasicObject Filter { get; set; }
		/// <summary>
		/// Holds a dictionary that applies only to filter 0, or an array whose positions line up
		/// with Filter's entries, or null.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private protected abstract PdfBasicObject DecodeParms { get; set; }

		private protected PdfFilterCollection() { }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfCryptFilter CryptFilter
		{
			get
			{
				// Only the first filter is checked, so a Crypt filter at any later position is not
				// returned.
				if (Count > 0)
				{
					var filter = this[0];
					if (filter.FilterType == PdfFilterType.Crypt) return (PdfCryptFilter)(PdfFilter)filter;
				}
				return null;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool CanDecode { get { return this.All(filter => filter.CanOpen(PdfStreamDataMode.Read)); } }

		internal Stream Open(Stream stream, PdfStreamDataMode mode, PdfStream parentStream, Predicate<PdfFilter> filterSelector = null)
		{
			// When a parent stream is given, its DecodedFilterCount limits how many filters are
			// applied, and null falls back to Count. Each filter wraps the stream returned by the
			// one before it, so for [A, B] the result is B opened over A opened over the input.
			for (int i = 0, length = parentStream != null ? parentStream.DecodedFilterCount ?? Count : Count; i < length; i++)
			{
				var filter = this[i];
				// Filters the selector rejects are skipped, and the chain continues with the
				// stream unchanged.
				if (filterSelector == null || filterSelector(filter)) stream = filter.Open(mode, stream, parentStream);
			}
			return stream;
		}

		public PdfFilter AddFilter(PdfFilterType filterType)
		{
			int count = Count;
			// Only a name is appended and no decode-parameter entry is added, so the new filter
			// reads its parameters as absent.
			InsertFilterName(count, PdfEnum.GetName(filterType));
			return this[count];
		}

		public TPdfFilter AddFilter<TPdfFilter>() where TPdfFilter : PdfFilter
		{
			return (TPdfFilter)(PdfFilter)AddFilter(PdfFilter.GetPdfFilterType(typeof(TPdfFilter)));
		}

		public int Count
		{
			get
			{
				// Count comes from Filter alone, and DecodeParms may hold more or fewer entries.
				switch (Filter)
				{
					case PdfName _: return 1;
					case PdfArray array: return array.Count;
					default: return 0;
				}
			}
		}
		public PdfFilter this[int index]
		{
			get
			{
				VerifyIndex(index);
				// Each read builds a new filter object bound to this collection and index. IndexOf
				// and Contains use that recorded parent and index rather than searching.
				return PdfFilter.Create(GetFilterType(index), this, index);
			}
			set
			{
				VerifyIndex(index);
				if (value == null) throw new ArgumentNullException(nameof(value));

				SetFilterName(index, value.Name);
				// The parameters are deep-cloned so this collection does not share the source
				// filter's dictionary, and a null value clears the entry at this index.
				SetDecodeParmsDictionary(index, value.DecodeParms?.Clone(true));
			}
		}

		public void Insert(int index, PdfFilter filter)
		{
			VerifyInsertIndex(index);
			if (filter == null) throw new ArgumentNullException(nameof(filter));

			InsertFilterName(index, filter.Name);
			InsertDecodeParmsDictionary(index, filter.DecodeParms?.Clone(true));
		}

		public void Add(PdfFilter filter) { Insert(Count, filter); }

		public void RemoveAt(int index)
		{
			VerifyIndex(index);
			RemoveFilterName(index);
			RemoveDecodeParmsDictionary(index);
		}

		public int IndexOf(PdfFilter filter)
		{
			// Membership is decided by the recorded Parent and Index only. A filter with the same
			// name from another collection returns -1.
			return filter != null && filter.Parent == this ? filter.Index : -1;
		}

		public bool Remove(PdfFilter filter)
		{
			int index = IndexOf(filter);
			if (index >= 0)
			{
				RemoveAt(index);
				return true;
			}
			return false;
		}

		public void Clear()
		{
			Filter = null;
			DecodeParms = null;
		}

		public bool Contains(PdfFilter filter) { return filter != null && filter.Parent == this; }

		public void CopyTo(PdfFilter[] array, int arrayIndex)
		{
			if (array == null) throw new ArgumentNullException(nameof(array));
			// The unsigned cast rejects negatives and values past Length in one comparison, and
			// arrayIndex equal to Length is allowed.
			if ((uint)arrayIndex > (uint)array.Length) throw new ArgumentOutOfRangeException(nameof(arrayIndex), 0, "Argument is less than zero.");
			if (array.Length - arrayIndex < Count) throw new ArgumentException("The number of elements in the source collection is greater than the available space from index to the end of the destination array.", nameof(array));

			for (int i = 0, count = Count; i < count; i++) array[arrayIndex + i] = this[i];
		}

		public Enumerator GetEnumerator() { return new Enumerator(this); }
		IEnumerator<PdfFilter> IEnumerable<PdfFilter>.GetEnumerator() { return GetEnumerator(); }
		IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }

		/// <summary>
		/// Returns null with index -1 when the collection is empty.
		/// </summary>
		internal PdfFilter GetLast(out int lastFilterIndex)
		{
			int count = Count;
			if (count > 0)
			{
				lastFilterIndex = count - 1;
				return this[lastFilterIndex];
			}
			else
			{
				lastFilterIndex = -1;
				return null;
			}
		}

		private void VerifyIndex(int index)
		{
			// The unsigned cast turns a negative index into a large value, so one comparison
			// covers both bounds.
			if ((uint)index >= (uint)Count) throw new ArgumentOutOfRangeException(nameof(index), index, "Index is greater or equal to the count of this PDF filter collection instance or less than zero.");
		}

		private void VerifyInsertIndex(int index)
		{
			if ((uint)index > (uint)Count) throw new ArgumentOutOfRangeException(nameof(index), index, "Index is greater or equal to the count of this PDF filter collection instance or less than zero.");
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private int Version
		{
			// A single name maps to -1, no filters to -2, and an array to its own version, so the
			// enumerator notices a change between these forms.
			get
			{
				switch (Filter)
				{
					case PdfName _: return -1;
					case PdfArray array: return array.Version;
					default: return -2;
				}
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfArrayItemInfo FilterItemInfo = new PdfArrayItemInfo(PdfValueTypes.Name, 28, PdfValueOptions.Required);

		internal PdfName GetFilterName(int index)
		{
			var filter = Filter;
			switch (filter)
			{
				case PdfName name:
					return index == 0 ? name : null;
				case PdfArray filterArray:
					return index >= 0 && index < filterArray.Count ? filterArray.GetValue<PdfName>(index, FilterItemInfo) : null;
				default: return null;
			}
		}

		private void SetFilterName(int index, PdfName name)
		{
			var filter = Filter;
			switch (filter)
			{
				case PdfName filterName:
					if (index == 0)
						Filter = name;
					else
					{
						// For a higher index, the bare name is promoted to an array that keeps the
						// old name at 0 before the new one is written.
						var filterArray = PdfArray.Create();
						filterArray.Add(filterName);
						filterArray[index, FilterItemInfo] = name;
						Filter = filterArray;
					}
					break;
				case PdfArray filterArray:
					// An array of zero or one item collapses to a bare name when index 0 is
					// written.
					if (index == 0 && (filterArray.Count == 0 || filterArray.Count == 1)) Filter = name;
					else
					{
						// A read-only array is cloned and the clone is stored back into Filter; a
						// writable array is edited in place.
						if (filterArray.IsReadOnly)
						{
							filterArray = filterArray.Clone(true);
							filterArray[index, FilterItemInfo] = name;
							Filter = filterArray;
						}
						else filterArray[index, FilterItemInfo] = name;
					}
					break;
				case null:
					if (index == 0)
						Filter = name;
					else
						VerifyIndex(index);
					break;
			}
		}

		private void InsertFilterName(int index, PdfName name)
		{
			var filter = Filter;
			switch (filter)
			{
				case PdfName filterName:
					{
						// The bare name becomes an array first. For example, /A with an insert of
						// /B at 0 gives [/B /A], and at 1 gives [/A /B].
						var filterArray = PdfArray.Create();
						filterArray.Add(filterName);
						filterArray.InsertValue(index, FilterItemInfo, name);
						Filter = filterArray;
						break;
					}
				case PdfArray filterArray:
					{
						if (filterArray.IsReadOnly)
						{
							filterArray = filterArray.Clone(true);
							filterArray.InsertValue(index, FilterItemInfo, name);
							Filter = filterArray;
						}
						else filterArray.InsertValue(index, FilterItemInfo, name);
						break;
					}
				case null:
					if (index == 0)
						Filter = name;
					else
						VerifyInsertIndex(index);
					break;
			}
		}

		private void RemoveFilterName(int index)
		{
			var filter = Filter;
			switch (filter)
			{
				case PdfName _:
					if (index == 0) Filter = null;
					else VerifyIndex(index);
					break;
				case PdfArray filterArray:
					if (filterArray.IsReadOnly)
					{
						filterArray = filterArray.Clone(true);
						filterArray.RemoveValueAt(index, FilterItemInfo);
						Filter = filterArray;
					}
					else filterArray.RemoveValueAt(index, FilterItemInfo);
					// After removal, an empty array becomes null and a one-item array becomes that
					// bare item. For example, [/A /B] with index 0 removed leaves /B.
					switch (filterArray.Count)
					{
						case 0: Filter = null; break;
						case 1: Filter = filterArray[0]; break;
					}
					break;
				// With no filters, any index is out of range and throws.
				case null: VerifyIndex(index); break;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfArrayItemInfo DecodeParmsItemInfo = new PdfArrayItemInfo(PdfValueTypes.Null | PdfValueTypes.Dictionary, 28, PdfValueOptions.Optional);

		internal PdfDictionary GetDecodeParmsDictionary(int index)
		{
			var decodeParms = DecodeParms;
			switch (decodeParms)
			{
				case PdfDictionary decodeParmsDictionary:
					// A single dictionary belongs to filter 0, so any other index reads as absent.
					return index == 0 ? decodeParmsDictionary : null;
				case PdfArray decodeParmsArray:
					return decodeParmsArray.GetValue<PdfDictionary>(index, DecodeParmsItemInfo);
				default: return null;
			}
		}

		internal PdfDictionary GetEditableDecodeParmsDictionary(int index)
		{
			// A writable dictionary is returned as is. Otherwise an empty one is created, or a
			// read-only one is cloned, and it is stored at the index so the caller's edits land in
			// the collection.
			var value = GetDecodeParmsDictionary(index);
			if (value != null && !value.IsReadOnly) return value;
			value = value == null ? PdfDictionary.Create() : value.Clone(true);
			SetDecodeParmsDictionary(index, value);
			return value;
		}

		private void SetDecodeParmsDictionary(int index, PdfDictionary decodeParmsDictionary)
		{
			var decodeParms = DecodeParms;
			switch (decodeParms)
			{
				case PdfDictionary decodeParmsDictionary1:
					// With a single dictionary, index 0 replaces it. A null at a later index is a
					// no-op, because later positions already read as absent.
					if (index == 0) DecodeParms = decodeParmsDictionary;
					else
					{
						if (decodeParmsDictionary != null)
						{
							// The old dictionary is kept at position 0 of the new array before the
							// value is written at the index.
							var decodeParmsArray = PdfArray.Create(index + 1);
							DecodeParms = null;
							decodeParmsArray.Add(decodeParmsDictionary1);
							DecodeParms = decodeParmsArray;
							decodeParmsArray[index, DecodeParmsItemInfo] = decodeParmsDictionary;
						}
					}
					break;
				case PdfArray decodeParmsArray1:
					// An array of zero or one item is replaced by the bare dictionary, or by null,
					// when index 0 is written.
					if (index == 0 && (decodeParmsArray1.Count == 0 || decodeParmsArray1.Count == 1)) DecodeParms = decodeParmsDictionary;
					else if (!(decodeParmsDictionary == null && index >= decodeParmsArray1.Count))
					{
						if (decodeParmsArray1.IsReadOnly) DecodeParms = decodeParmsArray1 = decodeParmsArray1.Clone(true);
						decodeParmsArray1[index, DecodeParmsItemInfo] = decodeParmsDictionary;
						// After a null is written, an empty array becomes null and a single
						// remaining item is taken out of the array and stored directly.
						if (decodeParmsDictionary == null)
						{
							switch (decodeParmsArray1.Count)
							{
								case 0:
									DecodeParms = null;
									break;
								case 1:
									var value = decodeParmsArray1[0];
									decodeParmsArray1.RemoveAt(0);
									DecodeParms = value;
									break;
							}
						}
					}
					break;
				case null:
					// With no parameters at all, storing null changes nothing; a dictionary at a
					// later index starts a new array.
					if (decodeParmsDictionary != null)
					{
						if (index == 0) DecodeParms = decodeParmsDictionary;
						else
						{
							var decodeParmsArray = PdfArray.Create(index + 1);
							DecodeParms = decodeParmsArray;
							decodeParmsArray[index, DecodeParmsItemInfo] = decodeParmsDictionary;
						}
					}
					break;
			}
		}

		private void InsertDecodeParmsDictionary(int index, PdfDictionary decodeParmsDictionary)
		{
			var decodeParms = DecodeParms;
			switch (decodeParms)
			{
				case PdfDictionary decodeParmsDictionary1:
					// Inserting null past filter 0 is skipped. Otherwise the dictionary moves into
					// an array so it shifts with its filter; for example, dictionary D with null
					// inserted at 0 gives [null D].
					if (!(index != 0 && decodeParmsDictionary == null))
					{
						var decodeParmsArray = PdfArray.Create(index + 1);
						DecodeParms = null;
						decodeParmsArray.Add(decodeParmsDictionary1);
						DecodeParms = decodeParmsArray;
						decodeParmsArray.InsertValue(index, DecodeParmsItemInfo, decodeParmsDictionary);
					}
					break;
				case PdfArray decodeParmsArray1:
					// An empty array with an insert at index 0 is replaced by the bare value.
					if (index == 0 && decodeParmsArray1.Count == 0) DecodeParms = decodeParmsDictionary;
					else if (!(decodeParmsDictionary == null && index >= decodeParmsArray1.Count))
					{
						if (decodeParmsArray1.IsReadOnly) DecodeParms = decodeParmsArray1 = decodeParmsArray1.Clone(true);
						decodeParmsArray1.InsertValue(index, DecodeParmsItemInfo, decodeParmsDictionary);
					}
					break;
				case null:
					if (decodeParmsDictionary != null)
					{
						if (index == 0) DecodeParms = decodeParmsDictionary;
						else
						{
							var decodeParmsArray = PdfArray.Create(index + 1);
							DecodeParms = decodeParmsArray;
							decodeParmsArray.InsertValue(index, DecodeParmsItemInfo, decodeParmsDictionary);
						}
					}
					break;
			}
		}

		private void RemoveDecodeParmsDictionary(int index)
		{
			var decodeParms = DecodeParms;
			switch (decodeParms)
			{
				case PdfDictionary _:
					// A single dictionary is dropped only when filter 0 is removed; removing a
					// later filter leaves it in place for filter 0.
					if (index == 0) DecodeParms = null;
					break;
				case PdfArray decodeParmsArray:
					// Indices past the array's end have no entry, so there is nothing to remove.
					if (index >= 0 && index < decodeParmsArray.Count)
					{
						if (decodeParmsArray.IsReadOnly) DecodeParms = decodeParmsArray = decodeParmsArray.Clone(true);
						decodeParmsArray.RemoveValueAt(index, DecodeParmsItemInfo);
						// Collapses the array the same way as after a null write: empty becomes
						// null, and one item becomes the bare value.
						switch (decodeParmsArray.Count)
						{
							case 0:
								DecodeParms = null;
								break;
							case 1:
								var value = decodeParmsArray[0];
								decodeParmsArray.RemoveAt(0);
								DecodeParms = value;
								break;
						}
					}
					break;
			}
		}

		/// <summary>
		/// Tries the full filter name first, then the abbreviated name, and returns Unknown if
		/// neither matches. The abbreviation is cast by numeric value to the full filter type.
		/// </summary>
		private PdfFilterType GetFilterType(int index)
		{
			var name = GetFilterName(index);
			var filterType = PdfEnum.GetEnum<PdfFilterType>(name);
			if (filterType.HasValue) return filterType.Value;
			var filterTypeAbbreviation = PdfEnum.GetEnum<PdfFilterTypeAbbreviation>(name);
			if (filterTypeAbbreviation.HasValue) return (PdfFilterType)filterTypeAbbreviation.Value;
			return PdfFilterType.Unknown;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private int DecodeParmsCount
		{
			get
			{
				switch (DecodeParms)
				{
					case PdfDictionary _: return 1;
					case PdfArray array: return array.Count;
					default: return 0;
				}
			}
		}

		internal void OptimizeDecodeParms()
		{
			int filterCount = Count;
			// First drops parameter entries beyond the filter count, working from the end so that
			// lower indices stay valid. Then it clears each filter's entry when that filter
			// reports its parameters as optimizable.
			for (int i = DecodeParmsCount - 1; i >= filterCount; i--) RemoveDecodeParmsDictionary(i);
			for (int i = filterCount - 1; i >= 0; i--)
			{
				if (this[i].OptimizeDecodeParms()) SetDecodeParmsDictionary(i, null);
			}
		}

		#region IList<PdfFilter> explicit members

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool ICollection<PdfFilter>.IsReadOnly { get { return false; } }

		#endregion

		#region Embedded Types

		public struct Enumerator : IEnumerator<PdfFilter>
		{
			[DebuggerBrowsable(DebuggerBrowsableState.Never)] private readonly PdfFilterCollection collection;
			[DebuggerBrowsable(DebuggerBrowsableState.Never)] private readonly int version;
			[DebuggerBrowsable(DebuggerBrowsableState.Never)] private int index;
			[DebuggerBrowsable(DebuggerBrowsableState.Never)] private PdfFilter current;

			internal Enumerator(PdfFilterCollection collection)
			{
				this.collection = collection;
				// The version is captured once here, and MoveNext compares against it on every
				// step.
				this.version = collection.Version;
				this.index = 0;
				this.current = null;
			}

			public PdfFilter Current { get { return this.current; } }

			public bool MoveNext()
			{
				var localCollection = this.collection;
				// Takes the fast path while the version is unchanged and the index is still within
				// Count.
				if (this.version == localCollection.Version && (uint)this.index < (uint)localCollection.Count)
				{
					this.current = localCollection[this.index];
					this.index++;
					return true;
				}
				return MoveNextRare();
			}

			private bool MoveNextRare()
			{
				if (this.version != this.collection.Version) throw new InvalidOperationException("The collection was modified after the enumerator was created.");
				// Count + 1 marks the position past the end, which the non-generic Current checks.
				this.index = this.collection.Count + 1;
				this.current = null;
				return false;
			}

			public void Dispose() { }

			#region IEnumerator explicit members

			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			object IEnumerator.Current
			{
				get
				{
					// The non-generic Current throws before the first element or after the last,
					// while the generic Current returns null in those positions.
					if (this.index == 0 || this.index == this.collection.Count + 1) throw new InvalidOperationException("The enumerator is positioned before the first element of the collection or after the last element.");
					return this.Current;
				}
			}

			void IEnumerator.Reset()
			{
				// Reset refuses to restart an enumerator whose collection has been modified.
				if (this.version != this.collection.Version) throw new InvalidOperationException("The collection was modified after the enumerator was created.");
				this.index = 0;
				this.current = null;
			}

			#endregion
		}

		#endregion
	}
}
