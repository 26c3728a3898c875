using System;
using System.Collections;
using System.Collections.Generic;
using RalsaLin.Office.Document.StyleImplementation;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Collection of tab stops for the <see cref="ParagraphFormat.TabStops"/> property.
    /// </summary>
    public sealed class TabStopCollection : IList<TabStop>
    {
        /// <summary>
        /// The provider is the identity of the collection: two wrappers over the same provider
        /// count as equal and hash alike.
        /// </summary>
        private readonly object provider;
        private readonly Func<TabStopCollectionData> dataGetter;
        private readonly Action<Func<TabStopCollectionData, TabStopCollectionData>> dataSetter;

        /// <summary>
        /// The collection holds no items itself; each read goes through the getter and each change
        /// hands a transform function to the setter.
        /// </summary>
        internal TabStopCollection(object provider, Func<TabStopCollectionData> dataGetter, Action<Func<TabStopCollectionData, TabStopCollectionData>> dataSetter)
        {
            this.provider = provider;
            this.dataGetter = dataGetter;
            this.dataSetter = dataSetter;
        }

        /// <summary>
        /// Determines the index of a specific tab stop in the TabStopCollection.
        /// </summary>
        /// <param name="item">The object to locate in the TabStopCollection.</param>
        public int IndexOf(TabStop item)
        {
            return this.dataGetter().IndexOf(item);
        }

        /// <summary>
        /// Inserts a tab stop to the TabStopCollection at the specified index.
        /// </summary>
        /// <param name="index">The zero-based index at which the tab stop should be inserted.</param>
        /// <param name="item">The object to insert into the TabStopCollection.</param>
        public void Insert(int index, TabStop item)
        {
            // The index and item are captured in a lambda, so the setter decides when and on which
            // data the insert runs.
            this.dataSetter(data => data.Insert(index, item));
        }

        /// <summary>
        /// Removes the TabStopCollection item at the specified index.
        /// </summary>
        /// <param name="index">The zero-based index of the item to remove.</param>
        public void RemoveAt(int index)
        {
            this.dataSetter(data => data.RemoveAt(index));
        }

        /// <summary>
        /// Gets or sets the tab stop at the specified index.
        /// </summary>
        /// <param name="index">The zero-based index of the element to get or set.</param>
        public TabStop this[int index]
        {
            get { return this.dataGetter()[index]; }
            set { this.dataSetter(data => data.Set(index, value)); }
        }

        /// <summary>
        /// Adds the specified tab stop to the end of TabStopCollection.
        /// </summary>
        /// <param name="item">The tab stop to add to the end of TabStopCollection.</param>
        public void Add(TabStop item)
        {
            // Count is read at the moment of the call, so the new item lands at the current end.
            this.Insert(this.Count, item);
        }

        /// <summary>
        /// Removes all tab stops from the TabStopCollection.
        /// </summary>
        public void Clear()
        {
            // The incoming data is ignored and replaced with the shared empty instance.
            this.dataSetter(data => TabStopCollectionData.Empty);
        }

        /// <summary>
        /// Determines whether the collection contains a specific value.
        /// </summary>
        /// <param name="item">The object to locate in the TabStopCollection.</param>
        public bool Contains(TabStop item)
        {
            return this.dataGetter().Contains(item);
        }

        /// <summary>
        /// Copies the elements of the TabStopCollection to an Array, starting at a particular Array index.
        /// </summary>
        /// <param name="array">The one-dimensional Array that is the destination of the elements copied from collection. The Array must have zero-based indexing.</param>
        /// <param name="arrayIndex">The zero-based index in array at which copying begins.</param>
        public void CopyTo(TabStop[] array, int arrayIndex)
        {
            this.dataGetter().CopyTo(array, arrayIndex);
        }

        /// <summary>
        /// Gets the number of elements contained in TabStopCollection.
        /// </summary>
        public int Count
        {
            get { return this.dataGetter().Count; }
        }

        /// <summary>
        /// Removes the first occurrence of a tab stop from the TabStopCollection.
        /// </summary>
        /// <param name="item">The tab stop to remove from the TabStopCollection.</param>
        public bool Remove(TabStop item)
        {
            // The search and the removal are two separate calls through the data accessors, not
            // one atomic step.
            var index = this.IndexOf(item);
            if (index >= 0)
            {
                this.RemoveAt(index);
                return true;
            }

            return false;
        }

        /// <summary>
        /// This always returns false because every change goes through the setter.
        /// </summary>
        bool ICollection<TabStop>.IsReadOnly
        {
            get { return false; }
        }

        /// <summary>
        /// Returns an enumerator that iterates through the collection.
        /// </summary>
        public IEnumerator<TabStop> GetEnumerator()
        {
            // The enumerator walks the data as it was when enumeration began; later changes go
            // through the setter.
            return this.dataGetter().GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return this.GetEnumerator();
        }

        /// <summary>
        /// Determines whether the specified object is equal to this TabStopCollection instance.
        /// </summary>
        /// <param name="obj">The object to compare with this TabStopCollection instance.</param>
        public override bool Equals(object obj)
        {
            // Equality is the provider identity check done by the == operator, not a comparison of
            // the tab stops themselves.
            return this == (obj as TabStopCollection);
        }

        /// <summary>
        /// Returns the hash code for this TabStopCollection.
        /// </summary>
        public override int GetHashCode()
        {
            return this.provider.GetHashCode();
        }

        /// <summary>
        /// Determines whether the specified TabStopCollections are equal.
        /// </summary>
        /// <param name="first">The first TabStopCollection to compare.</param>
        /// <param name="second">The second TabStopCollection to compare.</param>
        public static bool operator ==(TabStopCollection first, TabStopCollection second)
        {
            // Both operands are cast to object, so the null checks do not call this operator again
            // and recurse.
            return object.ReferenceEquals(first, second) || ((object)first != null && (object)second != null && first.provider == second.provider);
        }

        /// <summary>
        /// Determines whether the specified TabStopCollections are inequal.
        /// </summary>
        /// <param name="first">The first TabStopCollection to compare.</param>
        /// <param name="second">The second TabStopCollection to compare.</param>
        public static bool operator !=(TabStopCollection first, TabStopCollection second)
        {
            return !(first == second);
        }
    }
}
