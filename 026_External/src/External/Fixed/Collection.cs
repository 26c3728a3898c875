using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.Text;

namespace External.Fixed
{
    /// <summary>
    /// Replacement for System.Collections.ObjectModel.Collection.
    /// </summary>
    [DebuggerTypeProxy(typeof(CollectionDebugView<>))]
    [DebuggerDisplay("{ToString(),nq}")]
    abstract class Collection<T> : System.Collections.ObjectModel.Collection<T>
    {
        /// <summary>
        /// Initializes a new instance of the System.Collections.ObjectModel.Collection&lt;T&gt;
        /// class that is empty.
        /// </summary>
        internal Collection()
        { }

        /// <summary>
        /// Initializes a new instance of the System.Collections.ObjectModel.Collection&lt;T&gt;
        /// class as a wrapper for the specified list.
        /// </summary>
        /// <param name="list">The list that is wrapped by the new collection.</param>
        internal Collection(IList<T> list)
            : base(list)
        {
        }

        /// <summary>
        /// Gets the first element of the collection, or null if the collection is empty.
        /// </summary>
        public T First { get { return this.Count > 0 ? this[0] : default(T); } }

        /// <summary>
        /// Gets the last element of the collection, or null if the collection is empty.
        /// </summary>
        public T Last { get { return this.Count > 0 ? this[this.Count - 1] : default(T); } }

        #region Helpers

        /// <summary>
        /// Gets all items in the collection that match the specified type or subtype and specified predicate.
        /// </summary>
        /// <typeparam name="U">The type to filter. Must derive from <typeparamref name="T"/>.</typeparam>
        /// <param name="selector">The function to select the subobjects by which the type is determined.</param>
        /// <param name="predicate">The predicate the filtered items must match.</param>
        /// <returns>An System.Collections.Generic.IEnumerable&lt;T&gt; containing all items that match
        /// the specified type and predicate.</returns>
        protected IEnumerable<U> Where<U>(Converter<T, Collection<T>> selector, Predicate<U> predicate)
            where U : class, T
        {
            // Evaluated lazily: the selector and predicate run only as the result is enumerated,
            // and again on each new enumeration. The selector is called for every item, so it must
            // not be null.
            foreach (T item in this)
            {
                Collection<T> collection = selector(item);
                // A non-null collection from the selector replaces the item. Its members are
                // tested and the item itself is not. Members are not passed to the selector again,
                // so only one level is flattened.
                if (collection != null)
                {
                    foreach (T t in collection)
                    {
                        U u = t as U;
                        // A null predicate accepts every element of type U.
                        if (u != null && (predicate == null || predicate(u)))
                            yield return (U)t;
                    }
                }
                else
                {
                    U u = item as U;
                    if (u != null && (predicate == null || predicate(u)))
                        yield return (U)item;
                }
            }
        }

        #endregion

        #region variables

        /// <summary>
        /// Copies the elements of the collection to a new array.
        /// </summary>
        public T[] ToArray()
        {
            // An empty collection yields a zero-length array, never null.
            int count = this.Count;
            T[] array = new T[count];
            if (count > 0)
            {
                int index = 0;
                foreach (T item in this)
                    array[index++] = item;
            }
            return array;
        }

        /// <summary>
        /// Occurs before a single item is inserted into the list.
        /// </summary>
        protected virtual void VerifyItem(int index, T item)
        {
        }

        /// <summary>
        /// Occurs when a single item is inserted into the list.
        /// </summary>
        protected virtual void AttachItem(int index, T item)
        {
        }

        /// <summary>
        /// Occurs before a single item is removed from the list.
        /// </summary>
        protected virtual void DetachItem(int index)
        {
        }

        /// <summary>
        /// Inserts an element into the collection at the specified index.
        /// </summary>
        /// <param name="index">The zero-based index at which item should be inserted.</param>
        /// <param name="item">The object to insert. The value can be null for reference types.</param>
        protected sealed override void InsertItem(int index, T item)
        {
            // Verify runs before the base insert, so a hook that throws leaves the list unchanged.
            // Attach runs after, so the item already sits at index.
            this.VerifyItem(index, item);
            base.InsertItem(index, item);
            this.AttachItem(index, item);
        }

        /// <summary>
        /// Removes the element at the specified index of the collection.
        /// </summary>
        /// <param name="index">The zero-based index of the element to remove.</param>
        protected sealed override void RemoveItem(int index)
        {
            // Detach runs while the item is still at index, before the base removes it.
            this.DetachItem(index);
            base.RemoveItem(index);
        }

        /// <summary>
        /// Replaces the element at the specified index.
        /// </summary>
        /// <param name="index">The zero-based index of the element to replace.</param>
        /// <param name="item">The new value for the element at the specified index.
        /// The value can be null for reference types.</param>
        protected sealed override void SetItem(int index, T item)
        {
            // Verify comes first, so a rejected item leaves the old one in place and still
            // attached. Then the old item is detached, replaced, and the new one attached.
            this.VerifyItem(index, item);
            this.DetachItem(index);
            base.SetItem(index, item);
            this.AttachItem(index, item);
        }

        /// <summary>
        /// Removes all elements from the collection.
        /// </summary>
        protected sealed override void ClearItems()
        {
            for (int index = 0; index < this.Count; index++)
                this.DetachItem(index);
            // The list is emptied only after every detach call; if one throws, no item is removed.
            base.ClearItems();
        }

        /// <summary>
        /// For a subclass named Items holding a and b this gives "Items { a; b; }". An empty one
        /// gives "Items { }".
        /// </summary>
        public override string ToString()
        {
            StringBuilder buffer = new StringBuilder();
            buffer.Append(this.GetType().Name);
            buffer.Append(" { ");

            foreach (T obj in this)
            {
                buffer.Append(obj.ToString());
                buffer.Append("; ");
            }

            buffer.Append("}");
            return buffer.ToString();
        }
        #endregion
    }

    /// <summary>
    /// Shown by the debugger for Collection&amp;lt;T&amp;gt; through DebuggerTypeProxy.
    /// </summary>
    sealed class CollectionDebugView<T>
    {
        public CollectionDebugView(Collection<T> collection)
        {
            this.collection = collection;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly Collection<T> collection;

        /// <summary>
        /// RootHidden lists the elements directly under the collection instead of under an Items
        /// node.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.RootHidden)]
        public T[] Items { get { return this.collection != null ? this.collection.ToArray() : null; } }

        /// <summary>
        /// A null collection shows as zero elements.
        /// </summary>
        public int Count { get { return this.collection != null ? this.collection.Count : 0; } }
    }
}
