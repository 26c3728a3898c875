/*
 * Holds each item at most once in an indexable order, using a List<T> for positions and a
 * Dictionary from item to list position for fast lookup. Every change must keep the two in step so
 * that dictionary[list[i]] == i for each i. Adding or inserting an item already present is
 * ignored, inserting and removing renumber the entries of the items that shift, and the indexer
 * setter rejects a value held at another position.
 */
namespace External.Collections
{
  using System;
  using System.Collections;
  using System.Collections.Generic;
  using System.Diagnostics;
  using System.Runtime.CompilerServices;

  [DebuggerDisplay("Count = {Count}")]
  [DebuggerTypeProxy(typeof(CollectionDebugView<>))]
  internal sealed class SetCollection<T> : IList<T>, ICollection<T>, IEnumerable<T>, IEnumerable
  {
    private readonly List<T> list;
    private readonly Dictionary<T, int> dictionary;

    [MethodImpl(MethodImplOptions.NoInlining)]
    public SetCollection()
      : this(0, EqualityComparer<T>.Default)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public SetCollection(int capacity)
      : this(capacity, EqualityComparer<T>.Default)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public SetCollection(IEqualityComparer<T> comparer)
      : this(0, comparer)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public SetCollection(int capacity, IEqualityComparer<T> comparer)
    {
      // Capacity sizes only the list; the comparer decides which items count as duplicates.
      list = new List<T>(capacity);
      dictionary = new Dictionary<T, int>(comparer);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public SetCollection(SetCollection<T> set)
      : this((ICollection<T>) set)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public SetCollection(ICollection<T> collection)
      : this(EqualityComparer<T>.Default)
    {
      if (collection == null)
        throw new ArgumentNullException("collection");

      // Duplicates in the source are skipped, so the first occurrence keeps its place: a, b, a
      // gives a, b. This constructor uses default equality.
      foreach (T item in collection)
        AddPossibleDuplicate(item);
    }

    public int Count
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get
      {
        return list.Count;
      }
    }

    public T this[int index]
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get
      {
        return list[index];
      }
      [MethodImpl(MethodImplOptions.NoInlining)] set
      {
        T oldItem = list[index];

        // The change test uses default equality, not the set's comparer; a value equal to the
        // current one leaves everything untouched.
        if (!EqualityComparer<T>.Default.Equals(value, oldItem))
        {
          int existing;
          // A value already mapped to this same index, possible when the set's comparer differs
          // from default equality, is let through.
          if (dictionary.TryGetValue(value, out existing) && existing != index)
            throw new ArgumentException("An item with the same key has already been added.", "value");

          list[index] = value;
          // The old item's entry is removed before the new one is added. A value already present
          // at another index is rejected before anything changes.
          dictionary.Remove(oldItem);
          dictionary.Add(value, index);
        }
      }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public int GetOrAdd(T item)
    {
      int num;
      // Returns the existing position or appends and returns the new one: for x, y, GetOrAdd(z)
      // returns 2 and GetOrAdd(x) returns 0.
      if (dictionary.TryGetValue(item, out num))
        return num;

      int count = list.Count;
      list.Add(item);
      dictionary.Add(item, count);
      return count;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public void Add(T item)
    {
      int num;
      if (dictionary.TryGetValue(item, out num))
        return;

      int count = list.Count;
      list.Add(item);
      dictionary.Add(item, count);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void AddPossibleDuplicate(T item)
    {
      int num;
      if (dictionary.TryGetValue(item, out num))
        return;

      int count = list.Count;
      list.Add(item);
      dictionary.Add(item, count);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public void Insert(int index, T item)
    {
      // An item already present is ignored and keeps its old position.
      if (dictionary.ContainsKey(item))
        return;

      list.Insert(index, item);
      // Every item from index onward moved up one place, so their dictionary entries are
      // rewritten, costing time proportional to the items after index.
      for (int index1 = index; index1 < list.Count; ++index1)
        dictionary[list[index1]] = index1;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public void RemoveAt(int index)
    {
      T item = list[index];
      list.RemoveAt(index);
      // The removed item's entry goes first, then the shifted items are renumbered: removing index
      // 0 from a, b, c maps b to 0 and c to 1.
      dictionary.Remove(item);
      for (int index2 = index; index2 < list.Count; ++index2)
        dictionary[list[index2]] = index2;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public bool Remove(T item)
    {
      int index;
      if (!dictionary.TryGetValue(item, out index))
        return false;

      RemoveAt(index);
      return true;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public void Clear()
    {
      list.Clear();
      dictionary.Clear();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public int IndexOf(T item)
    {
      int num;
      if (dictionary.TryGetValue(item, out num))
        return num;

      return - 1;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public bool Contains(T item)
    {
      return dictionary.ContainsKey(item);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public void CopyTo(T[] array, int arrayIndex)
    {
      list.CopyTo(array, arrayIndex);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public IEnumerator<T> GetEnumerator()
    {
      return (list).GetEnumerator();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    IEnumerator IEnumerable.GetEnumerator()
    {
      return (list).GetEnumerator();
    }

    bool ICollection<T>.IsReadOnly
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get
      {
        return false;
      }
    }
  }
}
