using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Collections;

namespace External.Collections
{
	/// <summary>
	/// Represents a sorted list of T objects.
	/// </summary>
	[DebuggerDisplay("Count = {Count}")]
	[DebuggerTypeProxy(typeof(CollectionDebugView<>))]
	internal sealed class SortedList<T> : IList<T>
	{
		/// <summary>
		/// All inserts go through Add, which keeps this list in ascending order; IndexOf and
		/// Contains binary-search it and depend on that order.
		/// </summary>
		readonly List<T> list;
		/// <summary>
		/// A null comparer means Comparer&lt;T&gt;.Default is used by the binary searches.
		/// </summary>
		readonly IComparer<T> comparer;

		/// <summary>
		/// Initializes a new instance of the <see cref="SortedList&lt;T>"/> class that is empty, has the default initial capacity, and uses the default comparer.
		/// </summary>
		public SortedList()
		{
			this.list = new List<T>();
			this.comparer = null;
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="SortedList&lt;T>"/> class that is empty, has the specified initial capacity, and uses the default comparer.
		/// </summary>
		public SortedList(int capacity)
		{
			this.list = new List<T>(capacity);
			this.comparer = null;
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="SortedList&lt;T>"/> class that is empty, has the default initial capacity, and uses the comparer.
		/// </summary>
		public SortedList(IComparer<T> comparer)
		{
			// A null comparer is accepted and falls back to the default ordering.
			if (comparer == null)
			{
				this.list = new List<T>();
				this.comparer = null;
			}
			else
			{
				this.list = new List<T>();
				this.comparer = comparer;
			}
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="SortedList&lt;T>"/> class that is empty, has the specified initial capacity, and uses the comparer.
		/// </summary>
		public SortedList(int capacity, IComparer<T> comparer)
		{
			if (comparer == null)
			{
				this.list = new List<T>(capacity);
				this.comparer = null;
			}
			else
			{
				this.list = new List<T>(capacity);
				this.comparer = comparer;
			}
		}

		/// <summary>
		/// Determines the index of a specific item in the <see cref="SortedList&lt;T>"/>.
		/// </summary>
		public int IndexOf(T item)
		{
			// Returns a negative number when the item is absent (the bitwise complement of its
			// insertion point), not always -1 as IList<T> callers may expect.
			return this.comparer == null ? this.list.BinarySearch(item) : this.list.BinarySearch(item, this.comparer);
		}

		/// <summary>
		/// Not supported.
		/// </summary>
		public void Insert(int index, T item)
		{
			// Inserting at an arbitrary index would break the sort order, so only Add can insert.
			throw new System.NotSupportedException();
		}

		/// <summary>
		/// Not supported.
		/// </summary>
		public void RemoveAt(int index)
		{
			throw new System.NotSupportedException();
		}

		/// <summary>
		/// Gets the element at the specified index; setting is not supported.
		/// </summary>
		public T this[int index]
		{
			get
			{
				return this.list[index];
			}
			set
			{
				// Setting an element could break the sort order.
				throw new System.NotSupportedException();
			}
		}

		/// <summary>
		/// Adds an item to the <see cref="SortedList&lt;T>"/>.
		/// </summary>
		public void Add(T item)
		{
			// With an empty list there is nothing to search, so the item is appended directly.
			if (this.list.Count == 0)
			{
				this.list.Add(item);
				return;
			}
			if (this.comparer == null)
			{
				int index = this.list.BinarySearch(item);
				// A negative search result is the complement of the insertion point, for example
				// -3 means insert at index 2. A duplicate is inserted next to an equal element, so
				// duplicates are kept.
				index = (index < 0) ? ~index : index;
				this.list.Insert(index, item);
			}
			else
			{
				int index = this.list.BinarySearch(item, comparer);
				index = (index < 0) ? ~index : index;
				this.list.Insert(index, item);
			}
		}

		/// <summary>
		/// Removes all elements from the <see cref="SortedList&lt;T>"/>.
		/// </summary>
		public void Clear()
		{
			this.list.Clear();
		}

		/// <summary>
		/// Determines whether the <see cref="SortedList&lt;T>"/> contains a specific value.
		/// </summary>
		public bool Contains(T item)
		{
			if (this.comparer == null)
			{
				int index = this.list.BinarySearch(item);
				// BinarySearch never returns an index at or past Count, so only the sign decides
				// the result.
				return (index >= 0) && (index < this.list.Count);
			}
			else
			{
				int index = this.list.BinarySearch(item, comparer);
				return (index >= 0) && (index < this.list.Count);
			}
		}

		/// <summary>
		/// Copies the elements into an existing one-dimensional <see cref="Array"/>, starting at the specified array index.
		/// </summary>
		public void CopyTo(T[] array, int arrayIndex)
		{
			this.list.CopyTo(array, arrayIndex);
		}

		/// <summary>
		/// Gets the number of elements actually contained in the <see cref="SortedList&lt;T>"/>.
		/// </summary>
		public int Count
		{
			get { return this.list.Count; }
		}

		/// <summary>
		/// Gets a value indicating whether the <see cref="SortedList&lt;T>"/> is read-only.
		/// </summary>
		/// <value><c>true</c></value>
		public bool IsReadOnly
		{
			// Reports read-only even though Add and Clear still modify the list.
			get { return true; }
		}

		/// <summary>
		/// Not supported.
		/// </summary>
		public bool Remove(T item)
		{
			// Removal by value is not supported; only Clear empties the list.
			throw new System.NotSupportedException();
		}

		/// <summary>
		/// Returns an enumerator that iterates through the list.
		/// </summary>
		public IEnumerator<T> GetEnumerator()
		{
			return this.list.GetEnumerator();
		}

		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return ((System.Collections.IEnumerable)this.list).GetEnumerator();
		}
	}
}
