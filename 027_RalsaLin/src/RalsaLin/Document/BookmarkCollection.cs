namespace RalsaLin.Document
{
	using System;
	using System.Collections;
	using System.Collections.Generic;
	using System.Diagnostics;
	using System.Linq;
	using System.Runtime.InteropServices;

	using RalsaLin.Collections;

	/// <summary>
	/// Represents collection of bookmarks in a document.
	/// </summary>
	[DebuggerDisplay("Count = {Count}")]
	[DebuggerTypeProxy(typeof(CollectionDebugView))]
	public sealed class BookmarkCollection : IList<Bookmark>
	{
		/// <summary>
		/// Contains bookmarks indexed by their numeric positions.
		/// </summary>
		private readonly IList<Bookmark> items = new List<Bookmark>();

		/// <summary>
		/// Contains bookmarks indexed by their names.
		/// </summary>
		private readonly IDictionary<string, Bookmark> dictionary = new Dictionary<string, Bookmark>(StringComparer.Ordinal);

		/// <summary>
		/// Initializes a new instance of the <see cref="BookmarkCollection"/> class.
		/// </summary>
		internal BookmarkCollection()
		{
		}

		/// <summary>
		/// Adds a new bookmark to the end of the collection.
		/// </summary>
		internal void Add(Bookmark item)
		{
			// A null item is rejected before either store is touched, so the list and the
			// dictionary never get out of step.
			if (item == null) throw new ArgumentNullException("item");

			this.items.Add(item);
			// The dictionary add throws on a duplicate name, but only after the list add has
			// already run, so a duplicate leaves the bookmark in the list without a dictionary
			// entry.
			this.dictionary.Add(item.Name, item);
		}

		#region IList
		/// <summary>
		/// Removes a bookmark at the specified index from the collection.
		/// </summary>
		/// <param name="index">Index of the bookmark to remove.</param>
		/// <exception cref="ArgumentOutOfRangeException">Thrown when index is out of range.</exception>
		public void RemoveAt(int index)
		{
			// Reading the bookmark first makes an out-of-range index throw before anything has
			// been removed.
			Bookmark item = this.items[index];

			this.items.RemoveAt(index);
			// The dictionary entry is removed by name, so the list and the dictionary drop the
			// same bookmark.
			this.dictionary.Remove(item.Name);

            // The markers are taken out of the text only after the bookmark has left both stores.
            RemoveBookmarkElements(item);
		}

        private static void RemoveBookmarkElements(Bookmark item)
        {
            // A marker reference is cleared only when that marker was actually removed from a
            // parent collection. A marker that was already detached keeps its reference.
            if (BookmarkCollection.RemoveBookmarkElement(item.Start))
                item.Start = null;
            if (BookmarkCollection.RemoveBookmarkElement(item.End))
                item.End = null;
        }

        private static bool RemoveBookmarkElement(Inline bookmarkStartEnd)
        {
            // A null marker, or one with no parent collection, is left alone and reported as not
            // removed.
            if (bookmarkStartEnd != null && bookmarkStartEnd.ParentCollection != null)
            {
                bookmarkStartEnd.ParentCollection.Remove(bookmarkStartEnd);
                return true;
            }
            return false;
        }

		/// <summary>
		/// Removes a specified bookmark from the collection.
		/// </summary>
		/// <param name="item">The bookmark to remove.</param>
		/// <returns><see langword="true"/> if the bookmark is successfully removed; otherwise <see langword="false"/>.</returns>
		public bool Remove(Bookmark item)
		{
			// Membership is checked by name through the dictionary. A different bookmark object
			// with the same name therefore also counts as contained.
			if (Contains(item))
			{
				// RemoveAt is used so the markers are deleted from the text as well.
				RemoveAt(IndexOf(item));
				return true;
			}
			else
			{
				return false;
			}
		}

		/// <summary>
		/// Removes all bookmarks from the collection.
		/// </summary>
		public void Clear()
		{
			// Clones all elements to array
			Bookmark[] temp = new Bookmark[this.Count];
			// The bookmarks are copied out first because both stores are emptied before their
			// markers are removed.
			this.CopyTo(temp, 0);

			this.items.Clear();
			this.dictionary.Clear();

            // Markers are removed only after both stores are empty, so every bookmark's markers go
            // even though the collection no longer holds them.
            foreach (Bookmark bookmark in temp)
                RemoveBookmarkElements(bookmark);
		}

		/// <summary>
		/// Gets a bookmark at the specified index. This is an indexed property.
		/// </summary>
		/// <param name="index">Index of the bookmark to retrieve.</param>
		/// <returns>Bookmark at the specified index.</returns>
		/// <exception cref="ArgumentOutOfRangeException"></exception>
		[ComVisible(false)]
		public Bookmark this[int index]
		{
			get { return this.items[index]; }
		}

		/// <summary>
		/// Gets a bookmark with the specified name. This is an indexed property.
		/// </summary>
		/// <param name="name">Name of the bookmark to retrieve.</param>
		/// <returns>Bookmark with the specified name.</returns>
		[ComVisible(true)]
		public Bookmark this[string name]
		{
			get
			{
				// A null name returns null instead of letting the dictionary throw.
				if (name == null) return null;
				Bookmark result;
				// A missing name gives null rather than an exception. Names are matched ordinally,
				// so the match is case-sensitive.
				this.dictionary.TryGetValue(name, out result);
				return result;
			}
		}

		/// <summary>
		/// Determines the index of a specified bookmark in the collection.
		/// </summary>
		/// <param name="item">The bookmark to locate.</param>
		/// <returns>The index of item if found in the collection; otherwise, -1.</returns>
		public int IndexOf(Bookmark item)
		{
			// When the name matches but this exact object is not in the list, the list search
			// returns -1.
			if (Contains(item))
				return items.IndexOf(item);
			else
				return -1;
		}

		/// <summary>
		/// Determines whether a specified bookmark is in the collection.
		/// </summary>
		/// <param name="item">The bookmark to locate in the collection.</param>
		/// <returns><see langword="true"/> if the bookmark is found in the collection; otherwise <see langword="false"/>.</returns>
		public bool Contains(Bookmark item)
		{
			return item != null && this.dictionary.ContainsKey(item.Name);
		}

		/// <summary>
		/// Copies the entire bookmark collection to a compatible one-dimensional array
		/// starting at the specified index of the array.
		/// </summary>
		/// <param name="array">Destination array.</param>
		/// <param name="arrayIndex">The zero-based index in array at which copying begins.</param>
		public void CopyTo(Bookmark[] array, int arrayIndex)
		{
			this.items.CopyTo(array, arrayIndex);
		}

		/// <summary>
		/// Gets the number of bookmarks contained in the collection.
		/// </summary>
		public int Count
		{
			get { return this.items.Count; }
		}

		/// <summary>
		/// Returns an object, which can be used for iterating through the collection.
		/// </summary>
		public IEnumerator<Bookmark> GetEnumerator()
		{
			return this.items.GetEnumerator();
		}

		/// <summary>
		/// Gets a value indicating whether the collection is read-only.
		/// </summary>
		bool ICollection<Bookmark>.IsReadOnly
		{
			get { return false; }
		}

		System.Collections.IEnumerator IEnumerable.GetEnumerator()
		{
			return this.GetEnumerator();
		}

		void IList<Bookmark>.Insert(int index, Bookmark item)
		{
			// Bookmarks enter only through the internal Add, so inserting through the list
			// interfaces is refused.
			throw new NotSupportedException("BookmarkCollection doesn't support insert operations. To add bookmark to the document, add BookmarkStart and BookmarkEnd elements in desired InlineCollection of a Paragraph element that is contained in the document.");
		}

		Bookmark IList<Bookmark>.this[int index]
		{
			get { return this[index]; }
			// Getting by index works, but setting is refused, for the same reason as Insert.
			set { throw new NotSupportedException("BookmarkCollection doesn't support insert operations. To add bookmark to the document, add BookmarkStart and BookmarkEnd elements in desired InlineCollection of a Paragraph element that is contained in the document."); }
		}

		void ICollection<Bookmark>.Add(Bookmark item)
		{
			// The public Add is refused as well, so the internal Add stays the only way in.
			throw new NotSupportedException("BookmarkCollection doesn't support insert operations. To add bookmark to the document, add BookmarkStart and BookmarkEnd elements in desired InlineCollection of a Paragraph element that is contained in the document.");
		}
		#endregion
	}
}
