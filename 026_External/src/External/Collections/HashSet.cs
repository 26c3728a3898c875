/*
 * Implements a set on a Dictionary whose keys are the items and whose values are always null, so
 * membership, adding and removal use the dictionary and its equality comparer. Adding an item
 * already present changes nothing. Enumeration and CopyTo read the dictionary's key collection, so
 * order is the dictionary's own.
 */
namespace External.Collections
{
  using System.Collections;
  using System.Collections.Generic;
  using System.Runtime.CompilerServices;

  internal sealed class HashSet<T> : ICollection<T>, IEnumerable<T>, IEnumerable
  {
    private readonly IDictionary<T, object> items;

    [MethodImpl(MethodImplOptions.NoInlining)]
    public HashSet()
      : this(null, EqualityComparer<T>.Default, false)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public HashSet(IEnumerable<T> collection)
      : this(collection, EqualityComparer<T>.Default, true)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public HashSet(IEqualityComparer<T> comparer)
      : this(null, comparer, false)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public HashSet(IEnumerable<T> collection, IEqualityComparer<T> comparer)
      : this(collection, comparer, true)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private HashSet(IEnumerable<T> collection, IEqualityComparer<T> comparer, bool validateCollection)
    {
      // A null comparer falls back to default equality, so the dictionary always gets one.
      if (comparer == null)
        comparer = EqualityComparer<T>.Default;

      items = new Dictionary<T, object>(comparer);
      if (collection == null)
        return;

      // Assigning through the indexer instead of calling Add lets duplicates in the source
      // collapse: 1, 2, 2 gives Count 2.
      foreach (T item in collection)
        items[item] = null;
    }

    public int Count
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get
      {
        return items.Count;
      }
    }

    public bool IsReadOnly
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get
      {
        return false;
      }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public void Add(T item)
    {
      // Indexer assignment makes a repeated Add silent where Dictionary.Add would throw; a null
      // item still throws from the dictionary.
      items[item] = null;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public bool Remove(T item)
    {
      // Returns false when the item is absent.
      return items.Remove(item);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public void Clear()
    {
      items.Clear();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public bool Contains(T item)
    {
      return items.ContainsKey(item);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public void CopyTo(T[] array, int arrayIndex)
    {
      items.Keys.CopyTo(array, arrayIndex);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public IEnumerator<T> GetEnumerator()
    {
      return items.Keys.GetEnumerator();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    IEnumerator IEnumerable.GetEnumerator()
    {
      return GetEnumerator();
    }
  }
}
