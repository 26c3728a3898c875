using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Collections;

namespace RalsaLin.Document
{
	/// <summary>
	/// Represents a collection of Elements.
	/// </summary>
	public abstract class ElementCollection : IList, ICollection, IEnumerable, IDocumentOrCollection
	{
		private readonly Element parent;

		/// <summary>
		/// Gets the number of elements in the collection.
		/// </summary>
		/// <returns>
		/// The number of elements in the collection.
		/// </returns>
		protected abstract int CountCore { get; }

		/// <summary>
		/// Inserts an element into the collection at the specified index.
		/// </summary>
		/// <param name="index">The zero-based index at which element should be inserted.</param>
		/// <param name="item">The element to insert.</param>
		protected abstract void InsertCore(int index, Element item);

		/// <summary>
		/// Determines the index of a specific element in the collection.
		/// </summary>
		/// <param name="item">The element to locate in the collection.</param>
		/// <returns>
		/// The index of item if found in the collection; otherwise, -1.
		/// </returns>
		protected abstract int IndexOfCore(Element item);

		/// <summary>
		/// Removes the Element at the specified index.
		/// </summary>
		/// <param name="index">The zero-based index of the element to remove.</param>
		protected abstract void RemoveAtCore(int index);

		/// <summary>
		/// Removes all elements from the collection.
		/// </summary>
		protected abstract void ClearCore();

		/// <summary>
		/// Gets the element at the specified index.
		/// </summary>
		/// <param name="index">The zero-based index of the element to get.</param>
		/// <returns>
		/// The element at the specified index.
		/// </returns>
		/// <exception cref="System.ArgumentOutOfRangeException">
		/// index is not a valid index in the collection.
		/// </exception>
		protected abstract Element GetCore(int index);
		/// <summary>
		/// Sets the element at the specified index.
		/// </summary>
		/// <param name="index">The zero-based index of the element to set.</param>
		/// <param name="value">The element to set.</param>
		/// <exception cref="System.ArgumentOutOfRangeException">
		/// index is not a valid index in the collection.
		/// </exception>
		/// <exception cref="System.ArgumentNullException">
		/// The value is a null reference (Nothing in Visual Basic).
		/// </exception>
		protected abstract void SetCore(int index, Element value);

		/// <summary>
		/// Returns an enumerator that iterates through the collection.
		/// </summary>
		/// <returns>
		/// An IEnumerable that can be used to iterate through the collection.
		/// </returns>
		protected abstract IEnumerator<Element> GetEnumeratorCore();

		internal ElementCollection(Element parent)
		{
			if (parent == null)
				throw new ArgumentNullException(nameof(parent));

			this.parent = parent;
		}

		internal Element Parent => this.parent; 
		/// <summary>
		/// Gets content range of all elements of this collection.
		/// </summary>
		public ContentRange Content => new ContentRange(new ContentPosition(this.Parent, false, true), new ContentPosition(this.Parent, true, true));

		
		/// <summary>
		/// Gets the element types supported by this collection.
		/// </summary>
		public IEnumerable<ElementType> SupportedElementTypes => this.parent.GetContentTypes(this);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected static bool IsReadOnly { get { return false; } }

		/// <summary>
		/// Gets the number of elements contained in the collection. 
		/// </summary>
		public int Count => this.CountCore;

		internal void Insert(int index, Element item)
		{
			this.InsertCore(index, item);
		}

		internal void Add(Element item)
		{
			// Appending uses index Count, so any rule in Insert applies the same way to Add.
			this.Insert(this.Count, item);
		}

		internal bool Contains(Element item)
		{
			// Membership is decided by the element's parent link, not by scanning the items, so
			// the check costs the same for any collection size.
			return item != null && item.ParentCollection == this;
		}

		/// <summary>
		/// Determines the index of a specific item in the collection.
		/// </summary>
		/// <param name="item">The object to locate in the collection.</param>
		/// <returns>
		/// The index of item if found in the collection; otherwise, -1.
		/// </returns>
		public int IndexOf(Element item)
		{
			return this.IndexOfCore(item);
		}

		/// <summary>
		/// Removes the item at the specified index.
		/// </summary>
		/// <param name="index">The zero-based index of the item to remove.</param>
		/// <exception cref="System.ArgumentOutOfRangeException">
		/// index is not a valid index in the collection.
		/// </exception>
		public void RemoveAt(int index)
		{
			this.RemoveAtCore(index);
		}

		/// <summary>
		/// Removes the specified item from the collection.
		/// </summary>
		/// <param name="item">Object to remove from collection.</param>
		/// <returns>Returns true if the element has been successfully removed from the collection; otherwise, false.</returns>
		internal bool Remove(Element item)
		{
			var index = this.IndexOf(item);
			if (index >= 0)
			{
				this.RemoveAt(index);
				return true;
			}
			return false;
		}

		/// <summary>
		/// Removes all items from the collection.
		/// </summary>
		public void Clear()
		{
			this.ClearCore();
		}

		/// <summary>
		/// Gets the element at the specified index.
		/// </summary>
		/// <param name="index">The zero-based index of the element to get.</param>
		/// <returns>The element at the specified index.</returns>
		/// <exception cref="System.ArgumentOutOfRangeException">
		/// index is not a valid index in the collection.
		/// </exception>
		public Element this[int index]
		{
			get { return this.GetCore(index); }
			internal set { this.SetCore(index, value); }
		}

		/// <summary>
		/// Returns an enumerator that iterates through the collection.
		/// </summary>
		public IEnumerator<Element> GetEnumerator()
		{
			return this.GetEnumeratorCore();
		}

		/// <summary>
		/// This method is called after any modification of the collection.
		/// </summary>
		protected virtual void OnChange()
		{
		}
		private Element[] ToArray()
		{
			var array = new Element[this.Count];
			for (var i = 0; i < array.Length; i++)
				array[i] = this[i];
			return array;
		}

		void ICollection.CopyTo(Array array, int arrayIndex)
		{
			this.ToArray().CopyTo(array, arrayIndex);
		}

		/// <summary>
		/// Copies the elements of the collection to an Array, starting at a particular index.
		/// </summary>
		/// <param name="arrayIndex">The zero-based index in array at which copying begins.</param>
		/// <param name="array">The one-dimensional Array that is the destination of the elements.</param>
		public void CopyTo(Element[] array, int arrayIndex)
		{
			((ICollection)this).CopyTo(array, arrayIndex);
		}

		#region ICollection Members

		bool IList.IsReadOnly => IsReadOnly;

		#endregion

		#region IList Members

		bool IList.IsFixedSize => false;

		bool ICollection.IsSynchronized => false;

		/// <summary>
		/// No synchronization object exists; callers that lock on SyncRoot get
		/// NotSupportedException.
		/// </summary>
		object ICollection.SyncRoot => throw new NotSupportedException();

		void IList.Insert(int index, object value)
		{
			this.Insert(index, (Element)value);
		}

		int IList.Add(object value)
		{
			this.Add((Element)value);
			// Returns the appended index, which is always the last one because Add inserts at
			// Count.
			return this.Count - 1;
		}

		bool IList.Contains(object value)
		{
			return this.Contains(value as Element);
		}

		int IList.IndexOf(object value)
		{
			return this.IndexOf(value as Element);
		}

		void IList.Remove(object value)
		{
			// Passing an element of another type throws InvalidCastException; passing null goes on
			// to IndexOf, which returns -1, so nothing is removed.
			this.Remove((Element)value);
		}

		object IList.this[int index]
		{
			get { return this[index]; }
			set { this[index] = (Element)value; }
		}

		#endregion

		#region IEnumerable Members

		IEnumerator IEnumerable.GetEnumerator()
		{
			return this.GetEnumerator();
		}
		#endregion

		/// <summary>
		/// A collection resolves its document through its parent element, which is how elements
		/// held in a collection reach their document.
		/// </summary>
		DocumentModel IDocumentOrCollection.Document => this.Parent.Document;

		/// <summary>
		/// Elements store their collection directly in documentOrCollection, so ParentCollection
		/// needs no lookup.
		/// </summary>
		ElementCollection IDocumentOrCollection.Collection => this;
	}

	/// <summary>
	/// Represents a strongly typed collection of Elements.
	/// </summary>
	/// <typeparam name="T">Specific element type.</typeparam>
	[DebuggerDisplay("Count = {Count}")]
	[DebuggerTypeProxy(typeof(CollectionDebugView<>))]
	public abstract class ElementCollection<T> : ElementCollection, IList<T>
		where T : Element
	{
		private readonly IList<T> items = new List<T>();

		internal ElementCollection(Element parent)
			:
			base(parent)
		{
		}
		/// <summary>
		/// Returns number of items contained in the collection.
		/// </summary>
		public int Count => this.items.Count;

		/// <summary>
		/// Gets the number of elements contained in the collection. 
		/// </summary>
		protected sealed override int CountCore => this.Count;

		internal bool IsValidElementType(ElementType type)
		{
			// Supported types come from the parent element, so the same collection class may
			// accept different types under different parents.
			return this.SupportedElementTypes.Any(t => t == type);
		}

		/// <summary>
		/// Ensures that item's type is acceptable and it is not already contained in another collection. Override in descendants to allow only particular type.
		/// </summary>
		protected virtual void VerifyItem(T item, string paramName, int index, bool isSet)
		{
			if (item == null)
				throw new ArgumentNullException(paramName);

			if (item.ParentCollection != null)
				throw new System.InvalidOperationException("Item is already contained in some collection. Remove it from that collection first.");

			if (item.Document != this.Parent.Document)
				throw new System.InvalidOperationException("Item cannot be added into collection because it belongs to another DocumentModel. Use DocumentModel.Import() before adding item to another DocumentModel.");

			if (!this.IsValidElementType(item.ElementType))
				throw new System.InvalidOperationException(Messages.InvalidChildItem(item.ElementType, this.Parent.ElementType));
		}
		/// <summary>
		/// Performs C# cast on an element at certain index.
		/// </summary>
		/// <typeparam name="TElement">Type to cast to.</typeparam>
		/// <param name="index">Index of the element.</param>
		/// <returns>Element cast to TElement type.</returns>
		public TElement Cast<TElement>(int index) where TElement : T
		{
			return (TElement)this[index];
		}
		/// <summary>
		/// Inserts an item to the collection at the specified index.
		/// </summary>
		/// <param name="index">The zero-based index at which item should be inserted.</param>
		/// <param name="item">The object to insert.</param>
		public void Insert(int index, T item)
		{
			// Verification runs before any change, so a rejected item leaves both the list and the
			// item untouched.
			VerifyItem(item, "item", index, false);
			this.items.Insert(index, item);
			// The parent link is set after the list insert, so OnParentChanged sees the element
			// already in place.
			item.ParentCollection = this;
			OnChange();
		}
		/// <summary>
		/// Inserts an element into the collection at the specified index.
		/// </summary>
		/// <param name="index">The zero-based index at which element should be inserted.</param>
		/// <param name="item">The element to insert.</param>
		protected sealed override void InsertCore(int index, Element item)
		{
			this.Insert(index, (T)item);
		}
		/// <summary>
		/// Adds a item to the collection.
		/// </summary>
		/// <param name="item">The object to add to the collection.</param>
		public void Add(T item)
		{
			this.Insert(this.Count, item);
		}
		/// <summary>
		/// Determines whether the collection contains a specific value.
		/// </summary>
		/// <param name="item">The object to locate in the collection.</param>
		/// <returns>
		/// true if item is found in the collection; otherwise, false.
		/// </returns>
		public bool Contains(T item)
		{
			return base.Contains(item);
		}
		/// <summary>
		/// Determines the index of a specific item in the collection.
		/// </summary>
		/// <param name="item">The object to locate in the collection.</param>
		/// <returns>
		/// The index of item if found in the collection; otherwise, -1.
		/// </returns>
		public int IndexOf(T item)
		{
			// The parent-link check lets elements owned elsewhere return -1 without scanning the
			// list.
			if (!this.Contains(item))
				return -1;
			return this.items.IndexOf(item);
		}
		/// <summary>
		/// Determines the index of a specific element in the collection.
		/// </summary>
		/// <param name="item">The element to locate in the collection.</param>
		/// <returns>
		/// The index of item if found in the collection; otherwise, -1.
		/// </returns>
		protected sealed override int IndexOfCore(Element item)
		{
			// The cast throws for a non-null element of another type; a null element passes
			// through and yields -1.
			return this.IndexOf((T)item);
		}
		/// <summary>
		/// Removes the item at the specified index.
		/// </summary>
		/// <param name="index">The zero-based index of the item to remove.</param>
		/// <exception cref="System.ArgumentOutOfRangeException">
		/// index is not a valid index in the collection.
		/// </exception>
		public void RemoveAt(int index)
		{
			// The item is detached before it is taken out of the list, and OnParentChanged runs
			// while it is still listed.
			this.items[index].ParentCollection = null;
			this.items.RemoveAt(index);
			this.OnChange();
		}
		/// <summary>
		/// Removes the Element at the specified index.
		/// </summary>
		/// <param name="index">The zero-based index of the element to remove.</param>
		protected sealed override void RemoveAtCore(int index)
		{
			this.RemoveAt(index);
		}
		/// <summary>
		/// Removes the first occurrence of a specific object from the collection.
		/// </summary>
		/// <param name="item">The object to remove from the collection.</param>
		/// <returns>
		/// true if item was successfully removed from the collection; otherwise, false. This method also returns false if item is not found in the original collection.
		/// </returns>
		public bool Remove(T item)
		{
			var index = this.IndexOf(item);
			if (index >= 0)
			{
				this.RemoveAt(index);
				return true;
			}
			return false;
		}
		/// <summary>
		/// Removes all elements from the collection.
		/// </summary>
		public void Clear()
		{
			// Every element is detached first so that none keeps a link to this collection after
			// the list is emptied.
			using (var en = this.GetEnumerator())
			{
				while (en.MoveNext())
					en.Current.ParentCollection = null;
			}
			this.items.Clear();
			this.OnChange();
		}
		/// <summary>
		/// Removes all elements from the collection.
		/// </summary>
		protected sealed override void ClearCore()
		{
			this.Clear();
		}
		/// <summary>
		/// Gets or sets the element at the specified index.
		/// </summary>
		/// <param name="index">The zero-based index of the element to get or set.</param>
		/// <returns>
		/// The element at the specified index.
		/// </returns>
		/// <exception cref="System.ArgumentOutOfRangeException">
		/// index is not a valid index in the collection.
		/// </exception>
		/// <exception cref="System.ArgumentNullException">
		/// The property is set and the value is a null reference (Nothing in Visual Basic).
		/// </exception>
		public new T this[int index]
		{
			get { return this.items[index]; }
			set
			{
				// A value that already sits in this collection fails verification, because its
				// parent is already set, so it cannot be placed at a second index.
				VerifyItem(value, "value", index, true);
				// The old item is detached before replacement so the one-parent rule holds. Like
				// Insert and RemoveAt, this setter calls OnChange.
				this[index].ParentCollection = null;
				this.items[index] = value;
				value.ParentCollection = this;
				this.OnChange();
			}
		}
		/// <summary>
		/// Gets the element at the specified index.
		/// </summary>
		/// <param name="index">The zero-based index of the element to get.</param>
		/// <returns>
		/// The element at the specified index.
		/// </returns>
		/// <exception cref="System.ArgumentOutOfRangeException">
		/// index is not a valid index in the collection.
		/// </exception>
		protected sealed override Element GetCore(int index)
		{
			return this[index];
		}
		/// <summary>
		/// Sets the element at the specified index.
		/// </summary>
		/// <param name="index">The zero-based index of the element to set.</param>
		/// <param name="value">The element to set.</param>
		/// <exception cref="System.ArgumentOutOfRangeException">
		/// index is not a valid index in the collection.
		/// </exception>
		/// <exception cref="System.ArgumentNullException">
		/// The value is a null reference (Nothing in Visual Basic).
		/// </exception>
		protected sealed override void SetCore(int index, Element value)
		{
			this[index] = (T)value;
		}
		/// <summary>
		/// Returns an enumerator that iterates through the collection.
		/// </summary>
		/// <returns>
		/// A IEnumerator&lt;T&gt; that can be used to iterate through the collection.
		/// </returns>
		public IEnumerator<T> GetEnumerator()
		{
			return this.items.GetEnumerator();
		}
		/// <summary>
		/// Returns an enumerator that iterates through the collection.
		/// </summary>
		/// <returns>
		/// A IEnumerator&lt;Element&gt; that can be used to iterate through the collection.
		/// </returns>
		protected sealed override IEnumerator<Element> GetEnumeratorCore()
		{
			// Wraps the typed enumerator so the base class can enumerate as Element without
			// copying the list.
			using (var en = this.GetEnumerator())
			{
				while (en.MoveNext())
					yield return en.Current;
			}
		}
		/// <summary>
		/// Copies the elements of the collection to an Array, starting at a particular index.
		/// </summary>
		/// <param name="arrayIndex">The zero-based index in array at which copying begins.</param>
		/// <param name="array">The one-dimensional Array that is the destination of the elements.</param>
		public void CopyTo(T[] array, int arrayIndex)
		{
			this.items.CopyTo(array, arrayIndex);
		}

		bool ICollection<T>.IsReadOnly => IsReadOnly;

		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return this.GetEnumerator();
		}
	}
}
