/*
 * Implements a list that can be frozen and that copies its storage before writing. Every instance
 * starts on a shared empty read-only list. Each mutation goes through Items, which throws once the
 * collection is frozen and otherwise replaces a read-only list with a private List before changing
 * anything. Freezing swaps in a read-only copy, and cloning gives the clone its own List, so
 * frozen lists and the shared empty list are never written. Reads use the field directly, and
 * equality and hashing compare the element sequence.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Diagnostics;

namespace RalsaLin.Caching
{
 /// <summary>
 /// Implementa <see cref="IList{T}"/> como lo hace <see cref="System.Windows.Media.Animation.ObjectAnimationUsingKeyFrames"/>.
 /// </summary>
 [DebuggerDisplay("Count = {Count}")]
 internal abstract class FreezableCollectionBase<T> : Freezable, IList<T> where T : IEquatable<T>
 {
  [DebuggerBrowsable(DebuggerBrowsableState.RootHidden)]
  private T[] ItemArray
  {
   get
   {
    var itemArray = new T[Count];
    CopyTo(itemArray, 0);

    return itemArray;
   }
  }

  [DebuggerBrowsable(DebuggerBrowsableState.Never)]
  private static readonly ReadOnlyCollection<T> empty = new ReadOnlyCollection<T>(new T[] { });

  [DebuggerBrowsable(DebuggerBrowsableState.Never)]
  private IList<T> items = empty;

  [DebuggerBrowsable(DebuggerBrowsableState.Never)]
  private IList<T> Items
  {
   get
   {
    // Writes to a frozen collection are refused; otherwise a read-only list (the shared empty
    // one) is replaced by a private List before any mutation.
    if (IsFrozen)
    {
     throw new InvalidOperationException("The collection is frozen.");
    }

    if (items.IsReadOnly)
    {
     items = new List<T>(items);
    }

    return items;
   }
  }

  public int Count { get { return items.Count; } }

  [DebuggerBrowsable(DebuggerBrowsableState.Never)]
  public bool IsReadOnly { get { return IsFrozen; } }

  public T this[int index]
  {
   get { return items[index]; }
   set { SetItem(index, value); }
  }

  protected FreezableCollectionBase() { items = empty; }
  protected FreezableCollectionBase(IEnumerable<T> collection) { items = new List<T>(collection); }

  public sealed override bool Equals(object other)
  {
   return Equals(other as FreezableCollectionBase<T>);
  }

  protected bool Equals(FreezableCollectionBase<T> other)
  {
   // Null, or an object that is not a FreezableCollectionBase<T>, compares unequal; otherwise the
   // two element lists are compared structurally.
   return ReferenceEquals(this, other) || other != null && RuntimeHelper.StructuralEquals(items, other.items);
  }

  public sealed override int GetHashCode()
  {
   var hashCode = default(HashCode);
   // Element order affects the hash, and a null element contributes 0, so the call never
   // dereferences a null.
   foreach (var hash in items.Select(i => i != null ? i.GetHashCode() : 0))
   {
    hashCode.Add(hash);
   }
   return hashCode.ToHashCode();
  }

  protected override void FreezeMutableFields(object context)
  {
   // A list that is already read-only (the shared empty one, or an earlier frozen copy) is kept;
   // otherwise ToArray takes a copy, so the mutable List it came from cannot change the frozen
   // contents.
   if (!items.IsReadOnly)
   {
    items = new ReadOnlyCollection<T>(items.ToArray());
   }
  }

  public void Set(int index, T item)
  {
   // Grows the list with default values until index exists. For example, with Count 2, Set(4, x)
   // adds defaults at 2, 3 and 4 and then overwrites 4. Add goes through Items, so a frozen
   // collection throws here.
   while (index >= Count)
   {
    Add(default(T));
   }
   this[index] = item;
  }

  protected override void CloneMutableFields()
  {
   // The clone starts with its own List, so later edits to it do not reach the source's storage,
   // even when that storage is read-only or shared.
   items = new List<T>(items);
  }

  private void InsertItem(int index, T item)
  {
   Items.Insert(index, item);
  }

  private void RemoveItem(int index)
  {
   Items.RemoveAt(index);
  }

  private void SetItem(int index, T item)
  {
   Items[index] = item;
  }

  private void ClearItems()
  {
   // ClearItems does not go through Items, so it repeats the frozen check itself.
   if (IsFrozen)
   {
    throw new InvalidOperationException("The collection is frozen.");
   }

   // Clears by pointing back at the shared empty list instead of emptying the current one, so a
   // frozen or shared list is never modified.
   items = empty;
  }

  public int IndexOf(T item)
  {
   return items.IndexOf(item);
  }

  public void Insert(int index, T item)
  {
   InsertItem(index, item);
  }

  public void RemoveAt(int index)
  {
   RemoveItem(index);
  }

  public void Add(T item)
  {
   InsertItem(Count, item);
  }

  public void Clear()
  {
   ClearItems();
  }

  public bool Contains(T item)
  {
   return items.Contains(item);
  }

  public void CopyTo(T[] array, int arrayIndex)
  {
   items.CopyTo(array, arrayIndex);
  }

  public bool Remove(T item)
  {
   // Only the first matching element is removed.
   int index = IndexOf(item);
   if (index >= 0)
   {
    RemoveItem(index);
    return true;
   }

   return false;
  }

  public IEnumerator<T> GetEnumerator()
  {
   return items.GetEnumerator();
  }
  System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
  {
   return GetEnumerator();
  }
 }
}
