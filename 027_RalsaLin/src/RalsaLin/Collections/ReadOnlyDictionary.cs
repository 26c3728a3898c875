/*
 * Exposes an IDictionary through the same interface while refusing changes made through it:
 * lookups, copying and enumeration pass straight to the wrapped dictionary, and every member that
 * would add, remove, clear or assign throws NotSupportedException. The dictionary is held, not
 * copied, so changes made to it elsewhere show through this view.
 */
namespace RalsaLin.Collections
{
  using System;
  using System.Collections;
  using System.Collections.Generic;
  using System.Runtime.CompilerServices;

  internal sealed class ReadOnlyDictionary<TKey, TValue> : IDictionary<TKey, TValue>, ICollection<KeyValuePair<TKey, TValue>>, IEnumerable<KeyValuePair<TKey, TValue>>, IEnumerable
  {
    private readonly IDictionary<TKey, TValue> dictionary;

    /// <summary>A shared empty view.</summary>
    public static readonly ReadOnlyDictionary<TKey, TValue> Empty = new ReadOnlyDictionary<TKey, TValue>(new Dictionary<TKey, TValue>());

    [MethodImpl(MethodImplOptions.NoInlining)]
    public ReadOnlyDictionary(IDictionary<TKey, TValue> dictionary)
    {
      // A null dictionary is rejected up front, so later members can forward without checks.
      if (dictionary == null)
        throw new ArgumentNullException("dictionary");

      this.dictionary = dictionary;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public bool ContainsKey(TKey key)
    {
      return dictionary.ContainsKey(key);
    }

    public ICollection<TKey> Keys
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get
      {
        // Keys and Values are the wrapped dictionary's own collections rather than copies; any
        // protection against writes through them comes from those collections.
        return dictionary.Keys;
      }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public bool TryGetValue(TKey key, out TValue value)
    {
      return dictionary.TryGetValue(key, out value);
    }

    public ICollection<TValue> Values
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get
      {
        return dictionary.Values;
      }
    }

    public TValue this[TKey key]
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get
      {
        // A missing key fails the way the wrapped dictionary's indexer does; TryGetValue avoids
        // that.
        return dictionary[key];
      }
      [MethodImpl(MethodImplOptions.NoInlining)] set
      {
        // The setter is public but always throws NotSupportedException.
        throw new NotSupportedException();
      }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public bool Contains(KeyValuePair<TKey, TValue> item)
    {
      // Matches key and value together, as the wrapped dictionary's collection interface defines.
      return dictionary.Contains(item);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public void CopyTo(KeyValuePair<TKey, TValue>[] array, int arrayIndex)
    {
      dictionary.CopyTo(array, arrayIndex);
    }

    public int Count
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get
      {
        return dictionary.Count;
      }
    }

    public bool IsReadOnly
    {
      [MethodImpl(MethodImplOptions.NoInlining)] get
      {
        // Reports true whatever the wrapped dictionary reports.
        return true;
      }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public IEnumerator<KeyValuePair<TKey, TValue>> GetEnumerator()
    {
      return dictionary.GetEnumerator();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    IEnumerator IEnumerable.GetEnumerator()
    {
      return dictionary.GetEnumerator();
    }

    /// <summary>
    /// The mutators are explicit interface implementations, so they are reachable only through an
    /// interface reference, where they throw.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    void IDictionary<TKey, TValue>.Add(TKey key, TValue value)
    {
      throw new NotSupportedException();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    bool IDictionary<TKey, TValue>.Remove(TKey key)
    {
      throw new NotSupportedException();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    void ICollection<KeyValuePair<TKey, TValue>>.Add(KeyValuePair<TKey, TValue> item)
    {
      throw new NotSupportedException();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    void ICollection<KeyValuePair<TKey, TValue>>.Clear()
    {
      throw new NotSupportedException();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    bool ICollection<KeyValuePair<TKey, TValue>>.Remove(KeyValuePair<TKey, TValue> item)
    {
      throw new NotSupportedException();
    }
  }
}
