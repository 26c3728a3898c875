/*
 * Defines a two-level collection contract for model objects. The non-generic base provides
 * ICollection with the owning Container and Count, and the generic layer adds typed First, Last,
 * Add, Contains and enumeration. Every public or interface member forwards to a private protected
 * abstract hook, so subclasses in this assembly decide how items are stored and how they are
 * attached to or detached from their collection.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;

namespace External.Rendering.DocumentObjectModel
{
    internal abstract class DocumentObjectCollection<T> : DocumentObjectCollection, ICollection<T> where T : DocumentObject
    {
        private protected DocumentObjectCollection()
        {
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected abstract T FirstItem { get; }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected abstract T LastItem { get; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public T First
            => FirstItem;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public T Last
            => LastItem;

        /// <summary>
        /// A concrete collection calls these hooks when an item enters or leaves it, so that the
        /// item's parent collection can be set or cleared.
        /// </summary>
        private protected abstract void AttachItem(T item);
        private protected abstract void DetachItem(T item);

        private protected abstract void AddItem(T item);
        private protected abstract bool RemoveItem(T item);
        private protected abstract void ClearItems();

        private protected abstract bool ContainsItem(T item);
        private protected abstract void CopyItemsTo(T[] array, int arrayIndex);

        private protected abstract IEnumerator<T> GetItemEnumerator();

        public void Add(T item)
            => AddItem(item);

        public bool Contains(T item)
            => ContainsItem(item);

        public IEnumerator<T> GetEnumerator()
            => GetItemEnumerator();

        /// <summary>
        /// Reported as writable; whether Remove and Clear succeed depends on each subclass's
        /// RemoveItem and ClearItems.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool ICollection<T>.IsReadOnly
            => false;

        bool ICollection<T>.Remove(T item)
            => RemoveItem(item);

        void ICollection<T>.Clear()
            => ClearItems();

        void ICollection<T>.CopyTo(T[] array, int arrayIndex)
            => CopyItemsTo(array, arrayIndex);
    }

    [DebuggerDisplay("Count = {" + nameof(Count) + "}")]
    internal abstract class DocumentObjectCollection : ICollection
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected abstract DocumentObject ContainerCore { get; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected abstract int ObjectCount { get; }

        private protected abstract void CopyObjectsTo(Array array, int index);

        private protected abstract IEnumerator GetObjectEnumerator();

        private protected DocumentObjectCollection()
        {
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public DocumentObject Container
            => ContainerCore;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public int Count
            => ObjectCount;

        /// <summary>
        /// SyncRoot is null, so the collection provides no lock object.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool ICollection.IsSynchronized
            => false;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        object? ICollection.SyncRoot
            => null;

        /// <summary>
        /// Non-generic copying goes to CopyObjectsTo, which subclasses implement against a plain
        /// Array.
        /// </summary>
        void ICollection.CopyTo(Array array, int index) => CopyObjectsTo(array, index);

        IEnumerator IEnumerable.GetEnumerator()
            => GetObjectEnumerator();
    }
}
