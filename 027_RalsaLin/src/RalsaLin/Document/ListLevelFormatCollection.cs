/*
 * Exposes the nine levels of a list definition as a read-only collection of ListLevelFormat
 * wrappers. The inner ListProvider creates each wrapper on first read from the provider entry at
 * the same index and caches it, so repeated reads of one index return the same instance. Every
 * member that would change the list throws NotSupportedException.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace RalsaLin.Document;

/// <summary>Provides fixed-length heading-level list collection.</summary>
public sealed class ListLevelFormatCollection : ReadOnlyCollection<ListLevelFormat>
{
	internal ListLevelFormatCollection(StyleImplementation.IListLevelFormatCollectionProvider provider)
		: base(new ListProvider(provider))
	{
	}

	private sealed class ListProvider : IList<ListLevelFormat>
	{
		private readonly ListLevelFormat?[] listLevelFormats;
		private readonly StyleImplementation.IListLevelFormatCollectionProvider provider;

		public ListProvider(StyleImplementation.IListLevelFormatCollectionProvider provider)
		{
			this.provider = provider;
			// Count is the constant 9, so the cache array always has one slot per level.
			listLevelFormats = new ListLevelFormat?[Count];
		}

		public int IndexOf(ListLevelFormat item)
		{
			for (int i = 0; i < Count; i++)
			{
				// Uses the == operator, which matches by level and provider key, so a different
				// wrapper instance for the same level still counts as found.
				if (this[i] == item)
				{
					return i;
				}
			}

			return -1;
		}

		public void Insert(int index, ListLevelFormat item) => throw new NotSupportedException();

		public void RemoveAt(int index) => throw new NotSupportedException();

		public ListLevelFormat this[int index]
		{
			get
			{
				if (index is < 0 || index >= Count)
				{
					throw new ArgumentOutOfRangeException(nameof(index), index, "Index was out of range. Must be non-negative and less than the size of the collection.");
				}

				// Creating the wrapper here rather than in the constructor means levels that are
				// never read are never wrapped.
				return listLevelFormats[index] ??= new ListLevelFormat(provider[index]);
			}
			set => throw new NotSupportedException();
		}

		public void Add(ListLevelFormat item) => throw new NotSupportedException();

		public void Clear() => throw new NotSupportedException();

		public bool Contains(ListLevelFormat item) => IndexOf(item) >= 0;

		public void CopyTo(ListLevelFormat[] array, int arrayIndex)
		{
			// The copy reads every level through the indexer, which creates every level wrapper that has
			// not been created yet.
			for (int i = 0; i < Count; i++)
			{
				array[arrayIndex + i] = this[i];
			}
		}

		public int Count => 9;

		public bool IsReadOnly => true;

		public bool Remove(ListLevelFormat item) => throw new NotSupportedException();

		public IEnumerator<ListLevelFormat> GetEnumerator()
		{
			for (var i = 0; i < Count; i++)
			{
				yield return this[i];
			}
		}

		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
	}
}
