/*
 * Provides an ordered, mutable collection of document elements that owns its items by setting
 * their parent link. The untyped base class checks the arguments and the supported element types,
 * then hands storage to abstract Core methods. The generic subclass implements those methods over
 * a typed list: it checks each item's type, stores it, points the item's parent collection at
 * itself and then raises the change hook. Supported types come from the owner element's
 * content-type method, so the owner decides what the collection accepts. The collection also acts
 * as an element's document-or-collection link, and reports its document through its owner.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Runtime.CompilerServices;
using RalsaLin.Office.Core.Diagnostics;
using Debugger = RalsaLin.Office.Core.Diagnostics.Debugger;

namespace RalsaLin.Office.Document;

//
// Provides a common base class for all ElementCollection classes.
//
public abstract class ElementCollection : IList, IDocumentOrCollection
{
    #region Fields

    /// <summary>
    /// Every element inserted here reports this owner as its parent, and the owner also supplies
    /// the document and the supported element types.
    /// </summary>
    private readonly Element parent;

    #endregion

    #region Constructors

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal ElementCollection(Element parent)
    {
        Debugger.NotifyNull(parent);

        this.parent = parent;
    }

    #endregion

    #region Properties

    internal Element Parent
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return this.parent;
        }
    }

    public ContentRange Content
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return new ContentRange(this.parent.Document, this);
        }
    }

    public IEnumerable<ElementType> SupportedElementTypes
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            // Evaluated anew on each call, so Contains, IndexOf and item checks always reflect the
            // owner's current answer.
            return this.parent.GetContentTypes(this);
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    protected static bool IsReadOnly
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return false;
        }
    }

    public int Count
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return this.CountCore;
        }
    }

    #endregion

    #region Methods

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal void Insert(int index, Element item)
    {
        Debugger.NotifyNull(item);

        this.InsertCore(index, item);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal void Add(Element item)
    {
        // Appending inserts at the current count, so validation and parent linking follow the same
        // path as Insert.
        this.Insert(this.Count, item);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal bool Contains(Element item)
    {
        Debugger.NotifyNull(item);

        // A supported-type check comes first, so an item of a type this collection cannot hold is
        // rejected without searching the storage.
        return this.SupportedElementTypes.Contains(item.ElementType) && this.IndexOf(item) != -1;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal int IndexOf(Element item)
    {
        Debugger.NotifyNull(item);

        // Returns -1 for unsupported types before the storage is searched.
        return this.SupportedElementTypes.Contains(item.ElementType) ? this.IndexOfCore(item) : -1;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public void RemoveAt(int index)
    {
        this.RemoveAtCore(index);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal bool Remove(Element item)
    {
        Debugger.NotifyNull(item);

        // Removal is index based, so it removes the first position at which the item is found.
        var hasIndex = this.IndexOf(item);
        var hasItem = hasIndex != -1;

        if (hasItem)
        {
            this.RemoveAt(hasIndex);
        }

        return hasItem;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public void Clear()
    {
        this.ClearCore();
    }

    public Element this[int index]
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return this.GetCore(index);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal set
        {
            this.SetCore(index, value);
        }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public IEnumerator<Element> GetEnumerator()
    {
        return this.GetEnumeratorCore();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected virtual void OnChange()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private Element[] ToArray()
    {
        // Goes through the non-generic enumerator, with each item cast to Element.
        return this.Cast<Element>().ToArray();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void CopyTo(global::System.Array array, int arrayIndex)
    {
        Debugger.NotifyNull(array);

        // Writes Count items one by one with Array.SetValue. For example, 3 items with arrayIndex
        // 2 fill slots 2, 3 and 4.
        for (var index = 0; index < this.Count; index++)
        {
            array.SetValue(this[index], arrayIndex + index);
        }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public void CopyTo(Element[] array, int arrayIndex)
    {
        Debugger.NotifyNull(array);

        this.CopyTo((global::System.Array)array, arrayIndex);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal static IEnumerable<T> GetVisible<T>(IEnumerable<T> elements) where T : Element
    {
        Debugger.NotifyNull(elements);

        foreach (T element in elements)
        {
            // Skips elements inside custom markup that has no content, and yields lazily, so the
            // filter runs as the result is enumerated.
            if (element.IsCustomMarkupValid)
            {
                yield return element;
            }
        }
    }

    bool IList.IsReadOnly
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return false;
        }
    }

    bool IList.IsFixedSize
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return false;
        }
    }

    bool ICollection.IsSynchronized
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return false;
        }
    }

    object ICollection.SyncRoot
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            // The collection itself serves as the lock object.
            return this;
        }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    void IList.Insert(int index, object value)
    {
        // Casting from object throws InvalidCastException for values that are not elements, before
        // any collection logic runs.
        this.Insert(index, (Element)value);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    int IList.Add(object value)
    {
        this.Add((Element)value);

        // Add always appends, so the new item sits at the last index.
        return this.Count - 1;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    bool IList.Contains(object value)
    {
        return this.Contains((Element)value);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    int IList.IndexOf(object value)
    {
        return this.IndexOf((Element)value);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    void IList.Remove(object value)
    {
        this.Remove((Element)value);
    }

    object IList.this[int index]
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return this[index];
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            this[index] = (Element)value;
        }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    IEnumerator IEnumerable.GetEnumerator()
    {
        return this.GetEnumerator();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    void ICollection.CopyTo(global::System.Array array, int index)
    {
        this.CopyTo(array, index);
    }

    protected abstract void InsertCore(int index, Element item);

    protected abstract int IndexOfCore(Element item);

    protected abstract void RemoveAtCore(int index);

    protected abstract void ClearCore();

    protected abstract Element GetCore(int index);

    protected abstract void SetCore(int index, Element value);

    protected abstract IEnumerator<Element> GetEnumeratorCore();

    protected abstract int CountCore
    {
        get;
    }

    DocumentModel IDocumentOrCollection.Document
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            // Elements linked to this collection resolve their document here, through the owner
            // element.
            return this.parent.Document;
        }
    }

    ElementCollection IDocumentOrCollection.Collection
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return this;
        }
    }

    #endregion
}

/// <summary>
/// Stores items of one element type in a typed list and carries out the Core operations for the
/// untyped base, so parent linking and change notification happen in one place.
/// </summary>
[DebuggerDisplay("Count = {Count}")]
[DebuggerTypeProxy(typeof(External.Collections.CollectionDebugView<>))]
public abstract class ElementCollection<T> : ElementCollection, IList<T> where T : Element
{
    #region Fields

    private readonly IList<T> items;

    #endregion

    #region Properties

    public new int Count
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return this.items.Count;
        }
    }

    protected sealed override int CountCore
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            // Routes the base Count to the typed list's count.
            return this.Count;
        }
    }

    #endregion

    #region Methods

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal bool IsValidElementType(ElementType type)
    {
        return this.SupportedElementTypes.Contains(type);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected virtual void VerifyItem(T item, string paramName, int index, bool isSet)
    {
        Debugger.NotifyNull(item);

        // The type check compares the item's element type with the types the owner currently
        // supports. On failure the message names the owner's type and lists the supported types,
        // each quoted and separated by commas.
        if (!this.SupportedElementTypes.Contains(item.ElementType) && !(item.CustomMarkup is CustomMarkups.CustomMarkupElement && this.SupportedElementTypes.Contains(item.ElementType)))
        {
            throw new ArgumentException($@"{Strings.General.ElementError_ElementExpected.Params(this.Parent.ElementType, this.SupportedElementTypes.Select(x => $@"""{x}""").ToStringByComma())} (Parameter ""{paramName}"").");
        }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public TElement Cast<TElement>(int index) where TElement : T
    {
        // Throws InvalidCastException when the stored item is not of the requested subtype.
        return (TElement)this[index];
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public new void Insert(int index, T item)
    {
        base.Insert(index, item);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected sealed override void InsertCore(int index, Element item)
    {
        Debugger.NotifyNull(item);

        // Rejects elements of the wrong CLR type before the element-type check, so VerifyItem only
        // ever sees a T.
        if (!(item is T))
        {
            throw new ArgumentException(Strings.General.ElementError_ElementExpected.Params(this.Parent.ElementType, $@"""{typeof(T).Name}""") + $@" (Parameter ""{nameof(item)}"").");
        }

        // All checks run before the list changes, so a rejected item leaves the collection
        // untouched.
        this.VerifyItem((T)item, nameof(item), index, false);
        this.items.Insert(index, (T)item);
        // Linking after the list insert points the item at this collection, so its Document and
        // Parent now resolve through this collection's owner and its parent-change hook fires.
        item.ParentCollection = this;
        this.OnChange();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public new void Add(T item)
    {
        this.Insert(this.Count, item);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public new bool Contains(T item)
    {
        Debugger.NotifyNull(item);

        return this.IndexOf(item) != -1;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public new int IndexOf(T item)
    {
        // A null item returns -1 here and never reaches the base null notification.
        return item == null ? -1 : base.IndexOf(item);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected sealed override int IndexOfCore(Element item)
    {
        // Items that are not T cannot be stored, so -1 is returned without a search.
        return item is T typedItem ? this.items.IndexOf(typedItem) : -1;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public new void RemoveAt(int index)
    {
        base.RemoveAt(index);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected sealed override void RemoveAtCore(int index)
    {
        // The item is read before removal so that its parent link can be cleared afterwards.
        T item = this.items[index];

        this.items.RemoveAt(index);

        // The link is cleared only if it still points here. An item already linked to another
        // collection keeps that link, while one cleared here falls back to its document.
        if (item.ParentCollection == this)
        {
            item.ParentCollection = null;
        }

        this.OnChange();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public new bool Remove(T item)
    {
        return base.Remove(item);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public new void Clear()
    {
        this.ClearCore();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected sealed override void ClearCore()
    {
        // Removes the last item each time so the remaining items never shift. Each removal goes
        // through RemoveAt, so every item is unlinked and the change hook fires once per item.
        while (this.Count > 0)
        {
            this.RemoveAt(this.Count - 1);
        }
    }

    public new T this[int index]
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return (T)base[index];
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
            base[index] = value;
        }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected sealed override Element GetCore(int index)
    {
        return this.items[index];
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected sealed override void SetCore(int index, Element value)
    {
        Debugger.NotifyNull(value);

        if (value is not T)
        {
            throw new ArgumentException(Strings.General.ElementError_ElementExpected.Params(this.Parent.ElementType, $@"""{typeof(T).Name}""") + $@" (Parameter ""{nameof(value)}"").");
        }

        T existingValue = this.items[index];

        // Assigning the item already at that index changes nothing.
        if (value != existingValue)
        {
            this.VerifyItem((T)value, nameof(value), index, true);

            // The old item is detached before the new one is linked and stored, so only the stored
            // item points at this collection.
            existingValue.ParentCollection = null;
            value.ParentCollection = this;

            this.items[index] = (T)value;
        }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public new IEnumerator<T> GetEnumerator()
    {
        return this.items.GetEnumerator();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected sealed override IEnumerator<Element> GetEnumeratorCore()
    {
        // Adapts the typed enumerator for the untyped base, yielding each T as an Element.
        foreach (T item in this)
        {
            yield return item;
        }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public void CopyTo(T[] array, int arrayIndex)
    {
        // Copies straight from the typed list.
        this.items.CopyTo(array, arrayIndex);
    }

    bool ICollection<T>.IsReadOnly
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return false;
        }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
    {
        // Hands out the typed enumerator for non-generic callers too.
        return this.GetEnumerator();
    }

    #endregion
}

//
// Provides a common container for all Block objects.
//
public sealed class BlockCollection : ElementCollection<Block>
{
}
