/*
 * Builds a base list type that routes every insert, replace, remove and clear through three
 * overridable hooks. VerifyItem runs before an item is stored, AttachItem runs after it is placed,
 * and DetachItem runs while the outgoing item is still at its index. Subclasses use these hooks to
 * keep ownership links in step with list membership. The class also offers null-safe First and
 * Last accessors and a recursive typed search. A debugger view shows the count and an array of the
 * items.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.Globalization;
using System.Linq;
using System.Reflection;

namespace External.Fixed
{
    [DebuggerDisplay("{ToString(),nq}")]
    [DebuggerTypeProxy(typeof(CollectionDebugView<>))]
    internal abstract class Collection<T> : System.Collections.ObjectModel.Collection<T>
    {
        internal Collection()
        {
        }

        internal Collection(IList<T> list)
            : base(list)
        {
        }

        public T First
        {
            get
            {
                // An empty collection returns default(T) here instead of throwing, which is null
                // for reference items; Last follows the same rule.
                if (1 > Count)
                {
                    return default(T);
                }

                return this[0];
            }
        }

        public T Last
        {
            get
            {
                if (1 > Count)
                {
                    return default(T);
                }

                return this[Count - 1];
            }
        }

        /// <summary>
        /// Walks the tree depth-first. Each item of type U that passes the predicate (a null
        /// predicate passes all) is yielded before the search descends into the collection that
        /// selector returns for that item. A null selector keeps the search flat, and a null inner
        /// collection ends that branch.
        /// </summary>
        protected IEnumerable<U> Where<U>(Converter<T, Collection<T>> selector, Predicate<U> predicate) where U : class, T
        {
            foreach (T item in this)
            {
                var result = item as U;
                if (result != null && (predicate == null || predicate(result)))
                {
                    yield return result;
                }

                if (selector != null)
                {
                    var innerCollection = selector(item);
                    if (innerCollection != null)
                    {
                        foreach (U foundResult in innerCollection.Where(selector, predicate))
                        {
                            yield return foundResult;
                        }
                    }
                }
            }
        }

        public T[] ToArray()
        {
            return ((List<T>)Items).ToArray();
        }

        protected virtual void VerifyItem(int index, T item)
        {
            // By default null items are refused. Overrides such as the page collection call this
            // base check first and then add their own rules.
            if (item == null)
            {
                throw new ArgumentNullException("item");
            }
        }

        protected virtual void AttachItem(int index, T item)
        {
        }

        protected virtual void DetachItem(int index)
        {
        }

        /// <summary>
        /// This is sealed so every insert follows the hook order. Verification comes first, so a
        /// refused item never reaches the list, and the attach step runs only once the item sits at
        /// its index.
        /// </summary>
        protected sealed override void InsertItem(int index, T item)
        {
            this.VerifyItem(index, item);
            base.InsertItem(index, item);
            this.AttachItem(index, item);
        }

        protected sealed override void RemoveItem(int index)
        {
            // The detach step runs before the base removal, so this[index] still refers to the
            // outgoing item inside the hook.
            this.DetachItem(index);
            base.RemoveItem(index);
        }

        protected sealed override void SetItem(int index, T item)
        {
            this.VerifyItem(index, item);
            // The incoming item is verified before the outgoing one is detached. A refused
            // replacement therefore leaves the old item stored and attached.
            this.DetachItem(index);
            base.SetItem(index, item);
            this.AttachItem(index, item);
        }

        protected sealed override void ClearItems()
        {
            // Each item is detached by index while the list is still intact, and the base clear
            // runs only afterwards.
            for (int i = 0; i < Count; i++)
            {
                this.DetachItem(i);
            }

            base.ClearItems();
        }

        public override string ToString()
        {
            return string.Format(CultureInfo.InvariantCulture, "Count = {0}", Count);
        }
    }

    [Obfuscation(Exclude = true)]
    internal sealed class CollectionDebugView<T>
    {
        /// <summary>
        /// The debugger hides this field and shows only Count and the flattened Items array.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly Collection<T> collection;

        public CollectionDebugView(Collection<T> collection)
        {
            this.collection = collection;
        }

        public int Count
        {
            get { return this.collection.Count; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.RootHidden)]
        public T[] Items
        {
            get { return this.collection.ToArray(); }
        }
    }
}
