/*
 * Stores model objects in a List<T> in insertion order and exposes them by index. Each item is
 * attached when added and detached when removed from either end. Removal by item, clearing, and
 * the IList setter, Insert and RemoveAt all throw NotSupportedException. Items therefore enter
 * only through Add, AddFirst or AddLast and leave only through RemoveFirst or RemoveLast.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;

namespace External.Rendering.DocumentObjectModel
{
    internal abstract class DocumentObjectList<T> : DocumentObjectCollection<T>, IList<T> where T : DocumentObject
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly List<T> items = new();

        private protected DocumentObjectList()
        {
        }

        public new int Count
            => items.Count;

        private protected sealed override int ObjectCount => Count;

        /// <summary>
        /// First and Last return null on an empty list instead of throwing.
        /// </summary>
        public new T? First
            => items.Count > 0 ? items[0] : null;

        private protected sealed override T? FirstItem => First;

        public new T? Last
            => items.Count > 0 ? items[items.Count - 1] : null;

        private protected sealed override T? LastItem => Last;

        public new T this[int index]
            => items[index];

        /// <summary>
        /// Attaches before inserting, so the item already reports this list as its parent when it
        /// appears in items.
        /// </summary>
        void Insert(int index, T item)
        {
            AttachItem(item);
            items.Insert(index, item);
        }

        public void Add(T item)
            => Insert(Count, item);

        private protected sealed override void AddItem(T item)
            => Add(item);

        public void AddLast(T item)
            => Insert(Count, item);

        public void AddFirst(T item)
            => Insert(0, item);

        /// <summary>
        /// On an empty list, RemoveFirst and RemoveLast pass index 0 or -1 to the List&lt;T&gt;,
        /// which throws ArgumentOutOfRangeException.
        /// </summary>
        void RemoveAt(int index)
        {
            var item = items[index];
            items.RemoveAt(index);
            DetachItem(item);
        }

        private protected sealed override bool RemoveItem(T item)
            // Not supported, as it is non-sense to remove an object from the middle of a collection in this library.
            => throw new NotSupportedException();

        public void RemoveLast()
            => RemoveAt(items.Count - 1);

        public void RemoveFirst()
            => RemoveAt(0);

        public bool Contains(T item)
            => item is not null && item.ParentCollection == this;

        private protected sealed override bool ContainsItem(T item)
            => Contains(item);

        /// <summary>
        /// The membership check through the parent collection returns -1 for items of other
        /// collections without scanning the list.
        /// </summary>
        public int IndexOf(T item)
            => Contains(item) ? items.IndexOf(item) : -1;

        private protected sealed override void ClearItems()
            // Not supported, as it is non-sense to remove the entire collection in this library.
            => throw new NotSupportedException();

        private protected sealed override void CopyItemsTo(T[] array, int arrayIndex)
            => items.CopyTo(array, arrayIndex);

        private protected sealed override void CopyObjectsTo(Array array, int index)
            => ((ICollection)items).CopyTo(array, index);

        /// <summary>
        /// Returns List&lt;T&gt;'s struct enumerator directly, which throws if items changes during
        /// iteration.
        /// </summary>
        public List<T>.Enumerator GetEnumerator()
            => items.GetEnumerator();

        private protected sealed override IEnumerator<T> GetItemEnumerator()
            => GetEnumerator();

        private protected sealed override IEnumerator GetObjectEnumerator()
            => ((IEnumerable)items).GetEnumerator();

        T IList<T>.this[int index]
        {
            get => this[index];
            set => throw new NotSupportedException();
        }

        void IList<T>.Insert(int index, T item)
            => throw new NotSupportedException();

        void IList<T>.RemoveAt(int index)
            => throw new NotSupportedException();
    }
}
