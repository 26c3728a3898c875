using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;

namespace RalsaLin.Collections;

[DebuggerDisplay("Count = {Count}")]
[DebuggerTypeProxy(typeof(CollectionDebugView<>))]
internal sealed class SetCollection<T> : IList<T>
{
    private readonly List<T> list;
    private readonly Dictionary<T, int> dictionary;

    public SetCollection()
    {
        list = [];
        dictionary = [];
    }

    public SetCollection(int capacity)
    {
        list = new List<T>(capacity);
        dictionary = new Dictionary<T, int>(capacity);
    }

    public SetCollection(IEqualityComparer<T> comparer)
    {
        list = [];
        dictionary = new Dictionary<T, int>(comparer);
    }

    public SetCollection(int capacity, IEqualityComparer<T> comparer)
    {
        list = new List<T>(capacity);
        dictionary = new Dictionary<T, int>(capacity, comparer);
    }

    public SetCollection(SetCollection<T> set)
    {
        list = new List<T>(set.list);
        dictionary = new Dictionary<T, int>(set.dictionary, set.dictionary.Comparer);
    }

    public SetCollection(ICollection<T> collection)
        : this(collection.Count)
    {
        foreach (var item in collection)
        {
            // The source may hold duplicates; only the first occurrence is kept.
            AddPossibleDuplicate(item);
        }
    }

    public int Count => list.Count;

    public T this[int index]
    {
        get => list[index];
        set
        {
            // Removing the old item first lets a value equal to it be written back to the same
            // slot; a value present at another index is rejected before anything changes.
            if (dictionary.TryGetValue(value, out int existing) && existing != index)
                throw new ArgumentException("An item with the same key has already been added.", nameof(value));
            _ = dictionary.Remove(list[index]);
            dictionary.Add(value, index);
            list[index] = value;
        }
    }

    public int GetOrAdd(T item)
    {
        int index = IndexOf(item);
        if (index < 0)
        {
            index = Count;
            Add(item);
        }
        return index;
    }

    public void Add(T item)
    {
        // Just append to the end.
        Insert(Count, item);
    }

    /// <summary>
    /// An item already in the set is skipped, so Count stays equal to the number of keys.
    /// </summary>
    private void AddPossibleDuplicate(T item)
    {
        if (dictionary.ContainsKey(item))
        {
            return;
        }
        Add(item);
    }

    public void Insert(int index, T item)
    {
        // Just insert into list and dictionary, then re-adjust indexes.
        dictionary.Add(item, index);
        // Every item after the insertion point moves up by one, so its stored index is rewritten;
        // inserting at position 0 of n items costs n updates.
        list.Insert(index, item);
        for (int i = index + 1; i < list.Count; i++)
        {
            dictionary[list[i]] = i;
        }
    }

    public void RemoveAt(int index)
    {
        _ = dictionary.Remove(list[index]);
        list.RemoveAt(index);
        // Items after the removed slot shift down by one, so their stored indexes are rewritten
        // from the removal point onward.
        for (int i = index; i < list.Count; i++)
        {
            dictionary[list[i]] = i;
        }
    }

    public bool Remove(T item)
    {
        int index = IndexOf(item);
        if (index < 0)
        {
            return false;
        }
        RemoveAt(index);
        return true;
    }

    public void Clear()
    {
        list.Clear();
        dictionary.Clear();
    }

    public int IndexOf(T item) => dictionary.TryGetValue(item, out int value)
                ? value
                : -1;

    public bool Contains(T item) => IndexOf(item) >= 0;

    public void CopyTo(T[] array, int arrayIndex) => list.CopyTo(array, arrayIndex);

    public IEnumerator<T> GetEnumerator() => list.GetEnumerator();

    IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();

    bool ICollection<T>.IsReadOnly => false;
}
