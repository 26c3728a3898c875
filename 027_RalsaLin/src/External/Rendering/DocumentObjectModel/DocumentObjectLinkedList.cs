/*
 * Keeps model nodes in a circular doubly linked list whose only anchor is head. Each node's
 * nextOrFirst and previousOrLast point around the ring, so head.previousOrLast is the last item
 * and the last item's nextOrFirst is head. Every insertion goes through InternalInsertBefore or
 * InternalInsertToEmpty, which attach the item, relink its neighbours and increase count and
 * version. Public removal and clearing throw. The struct Enumerator records version when created
 * and refuses to continue after any insertion or removal.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;

namespace External.Rendering.DocumentObjectModel
{
    internal abstract class DocumentObjectLinkedList<T> : DocumentObjectCollection<T> where T : DocumentObjectLinkedListNode<T>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal T? head;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int count;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int version;

        private protected DocumentObjectLinkedList()
        {
        }

        public new int Count
            => count;

        private protected sealed override int ObjectCount => Count;

        public new T? First
            => head;

        private protected sealed override T? FirstItem => First;

        /// <summary>
        /// Last is not stored; it is read from the ring as the node before head.
        /// </summary>
        public new T? Last
            => head?.previousOrLast;

        private protected sealed override T? LastItem => Last;

        /// <summary>
        /// In a ring, inserting before head places the item after the current last node, and head
        /// stays where it is. For A,B, AddLast(C) links C between B and A, giving A,B,C.
        /// </summary>
        public void AddLast(T item)
        {
            if (head is null)
                InternalInsertToEmpty(item);
            else
                InternalInsertBefore(head, item);
        }

        public void Add(T item)
            => AddLast(item);

        private protected sealed override void AddItem(T item)
            => AddLast(item);

        /// <summary>
        /// Inserts before the contained item's successor. When the contained item is last, that
        /// successor is head, so the new item becomes the last one without moving head. The
        /// contained item must be linked, because nextOrFirst is null once a node is detached.
        /// </summary>
        public void AddAfter(T containedItem, T item)
            => InternalInsertBefore(containedItem.nextOrFirst!, item);

        public void AddFirst(T item)
        {
            if (head is null)
                InternalInsertToEmpty(item);
            else
            {
                InternalInsertBefore(head, item);
                // This is the same ring position AddLast uses; moving head afterwards is what
                // makes the new item first.
                head = item;
            }
        }

        public void AddBefore(T containedItem, T item)
        {
            InternalInsertBefore(containedItem, item);
            // Inserting before head would otherwise append at the end, so head moves to keep the
            // new item in front of containedItem.
            if (containedItem == head)
                head = item;
        }

        bool Remove(T item)
            // Not supported, as it is non-sense to remove an object from the middle of a collection in this library.
            => throw new NotSupportedException();

        private protected sealed override bool RemoveItem(T item)
            => Remove(item);

        void RemoveLast()
            => InternalRemove(head!.previousOrLast!);

        void RemoveFirst()
            => InternalRemove(head!);

        void Clear()
            // Not supported, as it is non-sense to remove the entire collection in this library.
            => throw new NotSupportedException();

        private protected sealed override void ClearItems()
            => Clear();

        /// <summary>
        /// Membership is decided by the item's parent collection rather than by walking the ring.
        /// </summary>
        public new bool Contains(T item)
            => item is not null && item.ParentCollection == this;

        private protected sealed override bool ContainsItem(T item)
            => Contains(item);

        /// <summary>
        /// Walks the ring once, from head until it returns to head. An empty list copies nothing,
        /// and the array needs room for count items starting at arrayIndex.
        /// </summary>
        public void CopyTo(T[] array, int arrayIndex)
        {
            var current = head;
            if (current is null)
                return;

            do
            {
                array[arrayIndex++] = current;
                current = current.nextOrFirst;
            } while (current != head);
        }

        private protected sealed override void CopyItemsTo(T[] array, int arrayIndex)
            => CopyTo(array, arrayIndex);

        private protected sealed override void CopyObjectsTo(Array array, int index)
            => CopyTo((T[])array, index);

        public Enumerator GetEnumerator()
            => new(this);

        private protected sealed override IEnumerator<T> GetItemEnumerator()
            => GetEnumerator();

        private protected sealed override IEnumerator GetObjectEnumerator()
            => GetEnumerator();

        void InternalInsertToEmpty(T item)
        {
            AttachItem(item);
            item.nextOrFirst = item;
            item.previousOrLast = item;
            head = item;
            count++;
            version++;
        }

        /// <summary>
        /// The order matters: item takes containedItem's old predecessor before
        /// containedItem.previousOrLast is overwritten. When head is alone, both links of the new
        /// item end on head, forming a two-node ring.
        /// </summary>
        void InternalInsertBefore(T containedItem, T item)
        {
            AttachItem(item);
            item.nextOrFirst = containedItem;
            item.previousOrLast = containedItem.previousOrLast;
            containedItem.previousOrLast!.nextOrFirst = item;
            containedItem.previousOrLast = item;
            count++;
            version++;
        }

        void InternalRemove(T item)
        {
            // A node that points to itself is the only node, so removing it empties the list.
            if (item.nextOrFirst == item)
                head = null;
            else
            {
                item.nextOrFirst.previousOrLast = item.previousOrLast;
                item.previousOrLast.nextOrFirst = item.nextOrFirst;
                if (head == item)
                    head = item.nextOrFirst;
            }

            Detach(item);
            count--;
            version++;
        }

        void Detach(T item)
        {
            DetachItem(item);
            // Clearing both links marks the node as detached.
            item.previousOrLast = null;
            item.nextOrFirst = null;
        }

        public struct Enumerator : IEnumerator<T>
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            readonly DocumentObjectLinkedList<T> collection;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            int version;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            T? item;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            T? current;

            internal Enumerator(DocumentObjectLinkedList<T> collection)
            {
                this.collection = collection;
                version = collection.version;
                item = collection.head;
                current = null;
            }

            public T Current
                => current!;

            public bool MoveNext()
            {
                // Any insert or remove after the enumerator was created changes version and makes
                // MoveNext throw InvalidOperationException.
                if (version != collection.version)
                    throw new InvalidOperationException();

                if (item is null)
                    return false;

                current = item;
                item = item.nextOrFirst;
                // Wrapping back to head ends the walk; for A,B,C the calls yield A, B, C, then
                // false.
                if (item == collection.head)
                    item = null;
                return true;
            }

            public void Dispose()
            {
            }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            object IEnumerator.Current
                => Current;

            void IEnumerator.Reset()
            {
                if (version != collection.version)
                    throw new InvalidOperationException();

                current = null;
                item = collection.head;
            }
        }
    }
}
