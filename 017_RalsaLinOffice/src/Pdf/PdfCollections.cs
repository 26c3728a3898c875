/*
 * Presents a PDF array as a .NET list. The non-generic base answers IList and ICollection by
 * forwarding each explicit member to a private protected hook. By default it reads its items,
 * count and flags from Source when that is a PdfArray. The generic class implements those hooks by
 * casting object arguments to T and converting between T and raw PDF objects through ConvertItem
 * and ConvertBackItem. It checks elements against an optional item description. Its struct
 * enumerator records the array's version at creation and throws once that version changes, and the
 * debug view copies all items into an array for display.
 */
using System.Collections;
using System.Collections.Generic;

namespace RalsaLin.Office.Pdf;

using System;
using System.Diagnostics;
using System.Reflection;
using RalsaLin.Office.Pdf.Objects;

[DebuggerDisplay("Count = {Count}")]
internal abstract class PdfCollection :
    PdfObject, IList
{
    private protected PdfCollection()
    {
        // No code
    }

    /// <summary>
    /// Null when the source object is not an array; subclasses may override this and the virtual
    /// members below to supply items another way.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal virtual PdfArray? Items
    {
        get => this.Source as PdfArray;
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal virtual IPdfArrayProvider? ArrayProvider
    {
        // The base class has no provider.
        get => null;
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected virtual int ItemsVersion
    {
        // Compared by the enumerator at each step; a different value means the array was modified
        // since the enumerator was created.
        get => this.Items.Version;
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected virtual object ItemsSyncRoot
    {
        get => ((ICollection?)this.Items)?.SyncRoot!;
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected virtual bool IsItemsSynchronized
    {
        // Without an array the collection reports itself as not synchronized, not fixed size and
        // not read-only.
        get => ((ICollection?)this.Items)?.IsSynchronized ?? false;
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected virtual bool IsItemsFixedSize
    {
        get => ((IList?)this.Items)?.IsFixedSize ?? false;
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal virtual bool IsItemsReadOnly
    {
        get => this.Items?.IsReadOnly ?? false;
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected virtual int ItemCount
    {
        // Requires Items to be non-null.
        get => this.Items!.Count;
    }

    [System.Reflection.Obfuscation(Exclude = true)]
    public int Count
    {
        get => this.ItemCount;
    }

    private protected virtual void RemoveItem(int index)
    {
        this.Items!.RemoveAt(index);
    }

    public void RemoveAt(int index)
    {
        this.RemoveItem(index);
    }

    private protected virtual void ClearItems()
    {
        // Removes from the last index down, so each removal leaves the indexes still to be removed
        // unchanged; with a count of 3 it removes 2, then 1, then 0. Going through RemoveItem also
        // lets overrides see each removal.
        for (int i = this.Count - 1; i >= 0; i--)
        {
            this.RemoveItem(i);
        }
    }

    public void Clear()
    {
        this.ClearItems();
    }

    private protected void VerifyIndex(int index)
    {
        // The unsigned cast turns negative indexes into huge values, so one comparison rejects
        // both index < 0 and index >= Count; for Count 3, -1 becomes 4294967295 and fails.
        if ((uint)index >= (uint)this.Count)
        {
            throw new ArgumentOutOfRangeException(nameof(index), index,
                                                  "Index is greater or equal to the count of this PDF collection instance or less than zero.");
        }
    }

    private protected void VerifyInsertIndex(int index)
    {
        // Allows an index equal to Count, which means inserting at the end.
        if ((uint)index > (uint)this.Count)
        {
            throw new ArgumentOutOfRangeException(nameof(index), index,
                                                  "Index is greater or equal to the count of this PDF collection instance or less than zero.");
        }
    }

    internal static void VerifyCopyToArray(Array array, int arrayIndex, int count)
    {
        if (array is null)
        {
            throw new ArgumentNullException(nameof(array));
        }

        if (arrayIndex < 0)
        {
            throw new ArgumentOutOfRangeException(nameof(arrayIndex), arrayIndex, "Argument is less than zero.");
        }

        if (arrayIndex > array.Length)
        {
            throw new ArgumentOutOfRangeException(
                nameof(arrayIndex), arrayIndex, "Index is greater than the length of the destination array.");
        }

        // Subtracting avoids overflowing arrayIndex + count; for example, length 5, index 3 and
        // count 3 leave room for only 2 items, so this throws.
        if (array.Length - arrayIndex < count)
        {
            throw new ArgumentException(
                "The number of elements in the source collection is greater than the available space from index to the end of the destination array.",
                nameof(array));
        }
    }

    internal static void VerifyCopyToObject(Array array, int arrayIndex, int count)
    {
        // Runs the shared checks first, then tests rank and lower bound, since an Array can be
        // multidimensional or non-zero-based.
        VerifyCopyToArray(array, arrayIndex, count);

        if (array!.Rank != 1)
        {
            throw new ArgumentException("Multidimensional array is not supported for the current operation.", nameof(array));
        }

        if (array.GetLowerBound(0) != 0)
        {
            throw new ArgumentException(
                "Array must have zero-based indexing to be supported for the current operation.", nameof(array));
        }
    }

    #region IList Interface

    /// <summary>
    /// Untyped hooks behind the explicit IList members below; the generic subclass seals them and
    /// routes each to its typed counterpart.
    /// </summary>
    private protected abstract object GetObject(int index);
    private protected abstract void SetObject(int index, object? value);
    private protected abstract int AddObject(object? value);
    private protected abstract void InsertObject(int index, object? value);
    private protected abstract void RemoveObject(object? value);
    private protected abstract bool ContainsObject(object? value);
    private protected abstract int IndexOfObject(object? value);
    private protected abstract void CopyToObject(Array array, int index);
    private protected abstract IEnumerator GetEnumeratorObject();

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    object ICollection.SyncRoot
    {
        get => this.ItemsSyncRoot;
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    bool ICollection.IsSynchronized
    {
        get => this.IsItemsSynchronized;
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    bool IList.IsFixedSize
    {
        get => this.IsItemsFixedSize;
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    bool IList.IsReadOnly
    {
        get => this.IsItemsReadOnly;
    }

    object IList.this[int index]
    {
        get => this.GetObject(index);
        set => this.SetObject(index, value);
    }

    int IList.Add(object? value)
    {
        return this.AddObject(value);
    }

    void IList.Insert(int index, object? value)
    {
        this.InsertObject(index, value);
    }

    void IList.Remove(object? value)
    {
        this.RemoveObject(value);
    }

    bool IList.Contains(object? value)
    {
        return this.ContainsObject(value);
    }

    int IList.IndexOf(object? value)
    {
        return this.IndexOfObject(value);
    }

    void ICollection.CopyTo(Array array, int index)
    {
        this.CopyToObject(array, index);
    }

    IEnumerator IEnumerable.GetEnumerator()
    {
        return this.GetEnumeratorObject();
    }

    #endregion IList Interface
}

/// <summary>
/// Adds the typed list and the conversion between elements and stored PDF objects; when itemInfo is
/// set, it is passed to the array's indexer and InsertValue overloads.
/// </summary>
[DebuggerTypeProxy(typeof(PdfCollectionDebugView<>))]
internal abstract class PdfCollection<T> :
    PdfCollection, IList<T>
{
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected readonly PdfArrayItemInfo itemInfo;

    private protected PdfCollection(PdfArrayItemInfo? itemInfo = null) : base()
    {
        // Null is allowed; in that case the plain array indexers are used instead of the itemInfo
        // overloads.
        this.itemInfo = itemInfo!;
    }

    private protected abstract T ConvertItem(PdfBasicObject value);
    private protected abstract PdfBasicObject ConvertBackItem(T item);

    private protected PdfBasicObject ConvertBack(T item)
    {
        // Uses the object's indirect form when there is one, otherwise the object itself, so that
        // form is what gets stored or searched for.
        return this.ConvertBackItem(item).IndirectOrSelf;
    }

    private protected virtual T GetItem(int index)
    {
        return this.ConvertItem(
            this.itemInfo == null ? this.Items[index] : this.Items[index, this.itemInfo]);
    }

    private protected virtual void SetItem(int index, T item)
    {
        PdfBasicObject unwrappedItem = this.ConvertBack(item);

        if (this.itemInfo == null)
        {
            this.Items[index] = unwrappedItem;
        }
        else
        {
            this.Items[index, this.itemInfo] = unwrappedItem;
        }
    }

    private protected virtual void AddItem(T item)
    {
        // Appending is insertion at the current count, so a subclass that overrides InsertItem
        // also changes Add.
        this.InsertItem(this.ItemCount, item);
    }

    private protected virtual void InsertItem(int index, T item)
    {
        PdfBasicObject unwrappedItem = this.ConvertBack(item);

        if (this.itemInfo == null)
        {
            this.Items.Insert(index, unwrappedItem);
        }
        else
        {
            this.Items.InsertValue(index, this.itemInfo, unwrappedItem);
        }
    }

    private protected virtual int IndexOfItem(T item)
    {
        // With an array, the search compares the converted PDF object; without one, it falls back
        // to a linear scan over converted items using T's default equality.
        return this.Items?.IndexOf(this.ConvertBack(item)) ?? this.IndexOfElement(item, EqualityComparer<T>.Default);
    }

    private int IndexOfElement(T item, IEqualityComparer<T> comparer)
    {
        for (int i = 0, count = this.Count; i < count; i++)
        {
            // Uses the indexer, so each comparison converts the stored element to T.
            if (comparer.Equals(item, this[i]))
            {
                return i;
            }
        }

        return -1;
    }

    private protected virtual bool ContainsItem(T item)
    {
        return this.IndexOfItem(item) >= 0;
    }

    private protected virtual void CopyItemsTo(T[] array, int arrayIndex)
    {
        // Checks that there is room for all Count items before writing any.
        VerifyCopyToArray(array, arrayIndex, this.Count);

        for (int i = 0, count = this.Count; i < count; i++)
        {
            array[arrayIndex + i] = this.GetItem(i);
        }
    }

    private protected virtual IEnumerator<T> GetItemsEnumerator()
    {
        return new Enumerator(this);
    }

    public T this[int index]
    {
        get => this.GetItem(index);
        set => this.SetItem(index, value);
    }

    public void Add(T item)
    {
        this.AddItem(item);
    }

    public void Insert(int index, T item)
    {
        this.InsertItem(index, item);
    }

    private protected virtual bool RemoveElementItem(T item)
    {
        int index = this.IndexOfItem(item);

        if (index >= 0)
        {
            this.RemoveItem(index);
            return true;
        }

        return false;
    }

    /// <summary>
    /// Returns false when the item is not found; only the first match is removed.
    /// </summary>
    public bool Remove(T item)
    {
        return this.RemoveElementItem(item);
    }

    public int IndexOf(T item)
    {
        return this.IndexOfItem(item);
    }

    public bool Contains(T item)
    {
        return this.ContainsItem(item);
    }

    public void CopyTo(T[] array, int arrayIndex)
    {
        this.CopyItemsTo(array, arrayIndex);
    }

    public Enumerator GetEnumerator()
    {
        return new Enumerator(this);
    }

    #region IList Interface

    private protected sealed override object GetObject(int index)
    {
        return this.GetItem(index);
    }

    private protected sealed override void SetObject(int index, object? value)
    {
        // A value that is not a T throws InvalidCastException.
        this.SetItem(index, (T)value!);
    }

    private protected sealed override int AddObject(object? value)
    {
        this.AddItem((T)value!);
        return this.ItemCount;
    }

    private protected sealed override void InsertObject(int index, object? value)
    {
        this.InsertItem(index, (T)value!);
    }

    private protected sealed override void RemoveObject(object? value)
    {
        this.RemoveElementItem((T)value!);
    }

    private protected sealed override int IndexOfObject(object? value)
    {
        return this.IndexOfItem((T)value!);
    }

    private protected sealed override bool ContainsObject(object? value)
    {
        return this.ContainsItem((T)value!);
    }

    private protected sealed override void CopyToObject(Array array, int index)
    {
        // SetValue checks the element type of the target array and throws when an item cannot be
        // stored there.
        VerifyCopyToArray(array, index, this.Count);

        for (int i = 0, count = this.Count; i < count; i++)
        {
            array.SetValue(this.GetItem(i), index + i);
        }
    }

    private protected sealed override IEnumerator GetEnumeratorObject()
    {
        return this.GetItemsEnumerator();
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    bool ICollection<T>.IsReadOnly
    {
        get => this.IsItemsReadOnly;
    }

    IEnumerator<T> IEnumerable<T>.GetEnumerator()
    {
        return this.GetItemsEnumerator();
    }

    #endregion IList Interface

    public struct Enumerator : IEnumerator<T>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfCollection<T> collection;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly int version;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int index;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private T current;

        internal Enumerator(PdfCollection<T> collection)
        {
            this.collection = collection;
            // Snapshots the version so that MoveNext and Reset can tell whether the array has
            // changed since.
            this.version = collection.ItemsVersion;
            this.index = 0;
            this.current = default!;
        }

        public T Current
        {
            get => this.current;
        }

        public bool MoveNext()
        {
            PdfCollection<T> localCollection = this.collection;

            // Fast path: when the version is unchanged and the index is still in range (the
            // unsigned cast rules out negatives), it yields the next item and advances.
            if (this.version == localCollection.ItemsVersion && (uint)this.index < (uint)localCollection.Count)
            {
                this.current = localCollection.GetItem(this.index);
                this.index++;
                return true;
            }

            return this.MoveNextRare();
        }

        private bool MoveNextRare()
        {
            if (this.version != this.collection.ItemsVersion)
            {
                throw new InvalidOperationException("The collection was modified after the enumerator was created.");
            }

            // Moving past the end parks the index at Count + 1, which IEnumerator.Current treats
            // as after the last element; later MoveNext calls keep returning false while the count
            // is unchanged.
            this.index = this.collection.Count + 1;
            this.current = default!;
            return false;
        }

        public void Dispose()
        {
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        object? IEnumerator.Current
        {
            get
            {
                // Index 0 means MoveNext has not yet succeeded, and Count + 1 means enumeration
                // has ended. After the last item the index equals Count, so Current still works.
                if (this.index == 0 || this.index == this.collection.Count + 1)
                {
                    throw new InvalidOperationException(
                        "The enumerator is positioned before the first element of the collection or after the last element.");
                }

                return this.Current;
            }
        }

        void IEnumerator.Reset()
        {
            // Reset also refuses to restart after a change, matching MoveNext.
            if (this.version != this.collection.ItemsVersion)
            {
                throw new InvalidOperationException("The collection was modified after the enumerator was created.");
            }

            this.index = 0;
            this.current = default!;
        }
    }
}

[System.Reflection.Obfuscation(Exclude = true)]
internal sealed class PdfCollectionDebugView<T>
{
    private readonly PdfCollection<T> collection;

    public PdfCollectionDebugView(PdfCollection<T> collection)
    {
        this.collection = collection;
    }

    [DebuggerBrowsable(DebuggerBrowsableState.RootHidden)]
    public T[] Items
    {
        get
        {
            // Sized from Count and filled through CopyTo, so the debugger shows converted items
            // rather than raw PDF objects.
            var items = new T[this.collection.Count];
            this.collection.CopyTo(items, 0);
            return items;
        }
    }
}
