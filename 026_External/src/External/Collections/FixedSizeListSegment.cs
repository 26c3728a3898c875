/*
 * Presents a fixed-length window over part of an IList<T>, kept as the list, a start offset and a
 * length, and maps each segment position to list position index + offset. Search, copying and
 * enumeration scan only that range. Members that would add, insert, remove or clear throw
 * NotSupportedException, while the indexer setter writes into the underlying list. Two segments
 * are equal when they hold the same list reference, offset and count.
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
  internal struct FixedSizeListSegment<T> : IList<T>, ICollection<T>, IEnumerable<T>, IEnumerable
  {
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly IList<T> list;
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly int offset;
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly int count;

    [MethodImpl(MethodImplOptions.NoInlining)]
    public FixedSizeListSegment(IList<T> list)
    {
      if (list == null)
        throw new ArgumentNullException("list");

      this.list = list;
      offset = 0;
      // The whole list is spanned, with the count taken now, so items added to the list later fall
      // outside the segment.
      count = list.Count;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public FixedSizeListSegment(IList<T> list, int offset, int count)
    {
      if (list == null)
        throw new ArgumentNullException("list");

      if (offset < 0)
        throw new ArgumentOutOfRangeException("offset");

      // An offset equal to list.Count is allowed and, with count 0, gives an empty segment at the
      // end.
      if (offset > list.Count)
        throw new ArgumentOutOfRangeException("offset");

      if (count < 0)
        throw new ArgumentOutOfRangeException("count");

      // The window must end inside the list: with 10 items, offset 7 and count 3 pass, but count 4
      // throws because 7 + 4 > 10.
      if (offset + count > list.Count)
        throw new ArgumentOutOfRangeException("count");

      this.list = list;
      this.offset = offset;
      this.count = count;
    }

    public IList<T> List
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get
      {
        return list;
      }
    }

    public int Offset
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get
      {
        return offset;
      }
    }

    public int Count
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get
      {
        return count;
      }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public override int GetHashCode()
    {
      // By operator precedence this is (list hash * 1659 + offset * 403) ^ (count * 619), so equal
      // segments, which share a list reference, hash alike.
      return list.GetHashCode() * 1659 + offset * 403 ^ count * 619;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public override bool Equals(object obj)
    {
      return obj is FixedSizeListSegment<T> && Equals((FixedSizeListSegment<T>) obj);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public bool Equals(FixedSizeListSegment<T> other)
    {
      // The lists are compared with == on the interface type, which is reference identity, so two
      // segments over equal but distinct lists differ.
      return list == other.list && offset == other.offset && count == other.count;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public static bool operator ==(FixedSizeListSegment<T> a, FixedSizeListSegment<T> b)
    {
      return a.Equals(b);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public static bool operator !=(FixedSizeListSegment<T> a, FixedSizeListSegment<T> b)
    {
      return !(a == b);
    }

    T IList<T>.this[int index]
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get
      {
        int index1 = index;
        // An index at or past count throws; otherwise, with offset 4, index 2 reads list[6].
        if (index1 >= count)
          throw new ArgumentOutOfRangeException("index");

        int index2 = index1 + offset;
        return list[index2];
      }
      [MethodImpl(MethodImplOptions.NoInlining)] set
      {
        int index1 = index;
        if (index1 >= count)
          throw new ArgumentOutOfRangeException("index");

        int index2 = index1 + offset;
        // The write lands in the shared underlying list, so every holder of that list sees it.
        list[index2] = value;
      }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private int IndexOf(T item)
    {
      // Scans list positions offset to offset + count - 1 with default equality and returns the
      // first match relative to the segment: with offset 3 and a match at list[5] it returns 2,
      // and no match returns -1.
      int index = offset;
      int num = offset + count;
      while (index < num)
      {
        if (EqualityComparer<T>.Default.Equals(list[index], item))
          return index - offset;
        ++index;
      }
      return -1;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    int IList<T>.IndexOf(T item)
    {
      return IndexOf(item);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    void IList<T>.Insert(int index, T item)
    {
      throw new NotSupportedException();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    void IList<T>.RemoveAt(int index)
    {
      throw new NotSupportedException();
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    bool ICollection<T>.IsReadOnly
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get
      {
        return true;
      }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    void ICollection<T>.Add(T item)
    {
      throw new NotSupportedException();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    void ICollection<T>.Clear()
    {
      throw new NotSupportedException();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    bool ICollection<T>.Contains(T item)
    {
      return IndexOf(item) != -1;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    void ICollection<T>.CopyTo(T[] array, int arrayIndex)
    {
      // Copies count items in segment order to array[arrayIndex] onward; the array accesses
      // themselves raise any error for a null or too-short array.
      for (int index = 0; index < count; ++index)
        array[arrayIndex + index] = list[offset + index];
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    bool ICollection<T>.Remove(T item)
    {
      throw new NotSupportedException();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private IEnumerator<T> GetEnumerator()
    {
      // The range is fixed when enumeration starts, but each item is read from the list at the
      // moment it is yielded.
      int index = offset;
      int num = offset + count;
      while (index < num)
      {
        yield return list[index];
        ++index;
      }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    IEnumerator<T> IEnumerable<T>.GetEnumerator()
    {
      return GetEnumerator();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    IEnumerator IEnumerable.GetEnumerator()
    {
      return GetEnumerator();
    }
  }
}
