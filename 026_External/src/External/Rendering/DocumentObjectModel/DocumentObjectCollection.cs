namespace External.Rendering.DocumentObjectModel
{
  using System;
  using System.Collections;
  using System.Collections.Generic;
  using System.Linq;

  /// <summary>
  /// Represents an abstract collection of DocumentObjects. This is the base class for all collections in the object model.
  /// </summary>
  /// <typeparam name="T">The type of the contained document objects.</typeparam>
  internal abstract class DocumentObjectCollection<T> : DocumentObject, IEnumerable<T> where T : DocumentObject
  {
    readonly IList<T> items;

    #region Constructors

    internal DocumentObjectCollection()
    {
      // Collections start empty and are never null; items is readonly.
      items = new List<T>();
    }

    /// <summary>
    /// The parent given here is stored for this collection only, not passed to its items.
    /// </summary>
    internal DocumentObjectCollection(DocumentObject parent)
      : base(parent)
    {
      items = new List<T>();
    }
    #endregion

    #region Methods

    /// <summary>
    /// Adds a document object to the collection.
    /// </summary>
    /// <param name="item">The item to add.</param>
    public void Add(T item)
    {
      // Null and duplicate items are accepted; the item's parent is not changed.
      items.Add(item);
    }

    /// <summary>
    /// Gets the number of elements in the collection.
    /// </summary>
    public int Count
    {
      get { return items.Count; }
    }

    /// <summary>
    /// Gets a DocumentObject at a specific index.
    /// </summary>
    /// <returns>The item at the specified index.</returns>
    public T this[int index]
    {
      // Throws ArgumentOutOfRangeException if index is outside 0 to Count - 1.
      get { return items[index]; }
    }

    /// <summary>
    /// Gets the last item of the collection.
    /// </summary>
    /// <returns>The last item or null if the collection is empty.</returns>
    public T LastItem
    {
      // Null on an empty collection instead of throwing.
      get { return items.Count > 0 ? items[items.Count - 1] : null; }
    }

    /// <summary>
    /// Gets an enumerator over the document object's items.
    /// </summary>
    /// <returns>An enumerator over the document object's items.</returns>
    public IEnumerator<T> GetEnumerator()
    {
      // Changing the collection during enumeration makes the List enumerator throw.
      return items.GetEnumerator();
    }

    IEnumerator IEnumerable.GetEnumerator()
    {
      return this.GetEnumerator();
    }

    /// <summary>
    /// Inserts a document object at a specific position.
    /// </summary>
    /// <param name="index">The 0-based index where to insert the new item.</param>
    /// <param name="item">The item to insert.</param>
    public void Insert(int index, T item)
    {
      // index may equal Count to append; beyond that, ArgumentOutOfRangeException.
      items.Insert(index, item);
    }

    /// <summary>
    /// Gets the index of a DocumentObject inside the collection.
    /// </summary>
    /// <param name="item">The item to seek.</param>
    /// <returns>The 0-based index of the item or -1 if not found.</returns>
    public int IndexOf(DocumentObject item)
    {
      // Takes any DocumentObject, so an item of another type, or null, returns -1 instead of
      // failing.
      var typedItem = item as T;
      if (typedItem == null)
        return -1;
      // Returns the first match by equality; duplicates after it are not reported.
      return items.IndexOf(typedItem);
    }

    /// <summary>
    /// Removes a document object from the collection.
    /// </summary>
    /// <param name="index">The 0-based index to remove.</param>
    public void RemoveAt(int index)
    {
      // Later items shift down by one; the removed item keeps its parent.
      items.RemoveAt(index);
    }
    #endregion

    #region Overrides

    public sealed override string ToString()
    {
      return null;
    }
    #endregion
  }
}
