/*
 * Presents a list of FamilyTypeface wrappers that mirrors a CanonicalTypefaceCollection index for
 * index, and every read and write goes through to the canonical collection. A parallel items list
 * holds the wrappers. For a read-only canonical collection it is an array of matching length,
 * filled lazily by the indexer or by InitializeItems before enumeration and copying. Otherwise it
 * is a List filled in the constructor. Mutations change the canonical collection first and then
 * items, so both keep the same order and length, and Count, Contains and IndexOf answer from the
 * canonical side alone.
 */
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Reflection;
using RalsaLin.Collections;

namespace RalsaLin.Drawing.Text.Common {
 [DebuggerTypeProxy(typeof(CollectionDebugView<FamilyTypeface>))]
 [DebuggerDisplay("Count = {Count}")]
 sealed class FamilyTypefaceCollection : IList<FamilyTypeface>, IList {
  /// <summary>
  /// Backing collection that holds the real entries; its order defines the index of each wrapper in
  /// items.
  /// </summary>
  readonly CanonicalTypefaceCollection canonicalTypefaces;
  readonly IList<FamilyTypeface> items;

  internal FamilyTypefaceCollection(CanonicalTypefaceCollection canonicalTypefaces) {
   this.canonicalTypefaces = canonicalTypefaces;
   // For a read-only source the array starts with all nulls: a source of 4 entries gives 4 empty
   // slots, which the getter or InitializeItems fill on demand.
   this.items = this.canonicalTypefaces.IsReadOnly ? (IList<FamilyTypeface>)new FamilyTypeface[this.canonicalTypefaces.Count] : new List<FamilyTypeface>(this.canonicalTypefaces.Count);
   // Writable collections get one wrapper per existing canonical entry, at the same index.
   if (!this.canonicalTypefaces.IsReadOnly)
    for (int i = 0; i < this.canonicalTypefaces.Count; i++)
     this.items.Add(new FamilyTypeface(this.canonicalTypefaces[i]));
  }

  #region IList<FamilyTypeface> Members

  public bool IsReadOnly {
   get {
    return this.canonicalTypefaces.IsReadOnly;
   }
  }

  [Obfuscation]
  public int Count {
   get {
    // Taken from the canonical collection; items has the same length as long as every change goes
    // through this class.
    return this.canonicalTypefaces.Count;
   }
  }

  public FamilyTypeface this[int index] {
   get {
    FamilyTypeface value = this.items[index];
    // Null marks a slot not yet wrapped in the read-only case; the new wrapper is stored, so later
    // reads return the same object.
    if (value == null)
     this.items[index] = value = new FamilyTypeface(this.canonicalTypefaces[index]);
    return value;
   }
   set {
    // The canonical collection is written first, so items changes only if that write did not
    // throw; a null value stores null on both sides.
    this.canonicalTypefaces[index] = value == null ? null : value.canonical;
    this.items[index] = value;
   }
  }

  public bool Contains(FamilyTypeface item) {
   // Matching is by canonical object, so two different wrappers around the same canonical typeface
   // count as the same item.
   return this.canonicalTypefaces.Contains(item == null ? null : item.canonical);
  }

  public int IndexOf(FamilyTypeface item) {
   return this.canonicalTypefaces.IndexOf(item == null ? null : item.canonical);
  }

  public void Insert(int index, FamilyTypeface item) {
   this.canonicalTypefaces.Insert(index, item == null ? null : item.canonical);
   this.items.Insert(index, item);
  }

  public void Add(FamilyTypeface item) {
   this.canonicalTypefaces.Add(item == null ? null : item.canonical);
   this.items.Add(item);
  }

  public void RemoveAt(int index) {
   this.canonicalTypefaces.RemoveAt(index);
   this.items.RemoveAt(index);
  }

  public bool Remove(FamilyTypeface item) {
   // Removes only the first position whose canonical entry matches, and returns false when none
   // does.
   int index = this.IndexOf(item);
   if (index < 0)
    return false;
   this.RemoveAt(index);
   return true;
  }

  public void Clear() {
   this.canonicalTypefaces.Clear();
   this.items.Clear();
  }

  public void CopyTo(FamilyTypeface[] array, int index) {
   // Fills any empty slots so the copied sequence holds a wrapper at every index.
   this.InitializeItems();
   this.items.CopyTo(array, index);
  }

  public IEnumerator<FamilyTypeface> GetEnumerator() {
   this.InitializeItems();
   return this.items.GetEnumerator();
  }

  void InitializeItems() {
   // Writable collections were fully wrapped in the constructor and receive the wrapper on each
   // insert or add, so there is nothing to fill.
   if (!this.IsReadOnly)
    return;
   for (int i = 0; i < this.items.Count; i++)
    if (this.items[i] == null)
     this.items[i] = new FamilyTypeface(this.canonicalTypefaces[i]);
  }

  #endregion

  #region ICollection Members

  [DebuggerBrowsable(DebuggerBrowsableState.Never)]
  bool ICollection.IsSynchronized {
   get {
    return false;
   }
  }

  #endregion

  #region IList Members

  [DebuggerBrowsable(DebuggerBrowsableState.Never)]
  bool IList.IsFixedSize {
   get {
    return this.IsReadOnly;
   }
  }

  [DebuggerBrowsable(DebuggerBrowsableState.Never)]
  object ICollection.SyncRoot {
   get {
    return null;
   }
  }

  object IList.this[int index] {
   get {
    return this[index];
   }
   set {
    this[index] = (FamilyTypeface)value;
   }
  }

  bool IList.Contains(object value) {
   FamilyTypeface item = value as FamilyTypeface;
   // Values that are not FamilyTypeface, null included, give false here without consulting the
   // canonical collection.
   return item == null ? false : this.Contains(item);
  }

  int IList.IndexOf(object value) {
   FamilyTypeface item = value as FamilyTypeface;
   return item == null ? -1 : this.IndexOf(item);
  }

  void IList.Insert(int index, object value) {
   this.Insert(index, (FamilyTypeface)value);
  }

  int IList.Add(object value) {
   this.Add((FamilyTypeface)value);
   // Index of the appended item: a collection that held 2 items returns 2 after the add.
   return this.Count - 1;
  }

  void IList.Remove(object value) {
   // The cast throws InvalidCastException for values of other types, unlike Contains and IndexOf,
   // which return false or -1.
   this.Remove((FamilyTypeface)value);
  }

  void ICollection.CopyTo(System.Array array, int index) {
   this.InitializeItems();
   ((IList)this.items).CopyTo(array, index);
  }

  #endregion

  #region IEnumerable Members

  IEnumerator IEnumerable.GetEnumerator() {
   return this.GetEnumerator();
  }

  #endregion
 }
}
