/*
 * Keeps an ordered list whose items are non-null and distinct under a chosen equality comparer,
 * and raises Changed after each indexer set, insert, removal or clear. Every lookup is a linear
 * scan through IndexOf with that comparer, so adding or assigning takes time proportional to
 * Count. Update replaces the whole contents without those checks and without raising Changed.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Collections;

internal sealed class UpdatableCollection<T> : IList<T>
{
    /// <summary>
    /// Set to EqualityComparer&lt;T&gt;.Default when null is passed; IndexOf uses it, and so does
    /// every duplicate check.
    /// </summary>
    private readonly IEqualityComparer<T> comparer;
    internal event EventHandler? Changed;

    internal UpdatableCollection(IEqualityComparer<T>? comparer)
    {
        if (comparer == null) {
            this.comparer = EqualityComparer<T>.Default;
        } else {
            this.comparer = comparer;
        }
    }

    private List<T> items = [];

    bool ICollection<T>.IsReadOnly => false;

    public int Count => items.Count;

    public T this[int index]
    {
        get => items[index];
        set
        {
            if (value == null) {
                throw new ArgumentNullException(nameof(value), "Argument cannot be null.");
            }
            // Contains scans every slot, including index itself, so assigning a value equal to the
            // one already stored there also throws.
            if (Contains(value)) {
                throw new InvalidOperationException($"Collection already contains '{value}'.");
            }
            items[index] = value;
            OnChanged();
        }
    }

    IEnumerator<T> IEnumerable<T>.GetEnumerator() => items.GetEnumerator();

    IEnumerator IEnumerable.GetEnumerator() => items.GetEnumerator();

    private void OnChanged()
    {
        Changed?.Invoke(this, EventArgs.Empty);
    }

    public void Update(IEnumerable<T> collection)
    {
        // Copies the sequence's items into a new list, so later changes to the source do not show
        // here and no duplicate or null check is made.
        items = [.. collection];
    }

    public int IndexOf(T item)
    {
        for (int i = 0; i < items.Count; i++) {
            if (comparer.Equals(item, items[i])) {
                return i;
            }
        }
        return -1;
    }

    public bool Contains(T item) => IndexOf(item) >= 0;

    public void Add(T item) => Insert(Count, item);

    public void Insert(int index, T item)
    {
        if (item == null) {
            throw new ArgumentNullException(nameof(item), "Argument cannot be null.");
        }
        // Duplicates are detected through comparer, so two distinct objects that it calls equal
        // cannot both be stored.
        if (Contains(item)) {
            throw new InvalidOperationException($"Collection already contains '{item}'.");
        }
        items.Insert(index, item);
        OnChanged();
    }

    public bool Remove(T item)
    {
        int index = IndexOf(item);
        if (index < 0) {
            return false;
        }
        RemoveAt(index);
        return true;
    }

    /// <summary>
    /// Remove also ends here, so Changed is raised only when an item was actually found and
    /// removed.
    /// </summary>
    public void RemoveAt(int index)
    {
        items.RemoveAt(index);
        OnChanged();
    }

    public void Clear()
    {
        items.Clear();
        OnChanged();
    }

    public void CopyTo(T[] array, int arrayIndex) => items.CopyTo(array, arrayIndex);
}
