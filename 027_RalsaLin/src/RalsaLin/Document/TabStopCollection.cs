using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Document.StyleImplementation;

namespace RalsaLin.Document
{
    /// <summary>
    /// Represents a collection of tab stop positions which can be customized for each paragraph.
    /// </summary>
    /// <remarks>
    /// This is a mutable object which can be used to modify an existing tab stop collection.
    /// It does not have an identity of its own. Equality comparison is based on the owner of the collection
    /// to which this instance acts as a handle.
    /// </remarks>
    public sealed class TabStopCollection : IList<TabStop>
    {
        /// <summary>
        /// Identifies the owner; equality and hashing of this handle are based only on it, not on
        /// the tab stops.
        /// </summary>
        private readonly object provider;
        private readonly Func<TabStopCollectionData> dataGetter;
        /// <summary>
        /// Receives a function from the current data to new data, so every change is expressed as a
        /// replacement of the whole data value.
        /// </summary>
        private readonly Action<Func<TabStopCollectionData, TabStopCollectionData>> dataSetter;

        internal TabStopCollection(
            object provider, 
            Func<TabStopCollectionData> dataGetter, 
            Action<Func<TabStopCollectionData, TabStopCollectionData>> dataSetter)
        {
            this.provider = provider;
            this.dataGetter = dataGetter;
            this.dataSetter = dataSetter;
        }

        /// <exclude />
        public int IndexOf(TabStop item)
        {
            return dataGetter().IndexOf(item);
        }

        /// <exclude />
        public void Insert(int index, TabStop item)
        {
            // The index and item are captured in the lambda and applied to whatever data the owner
            // holds when the setter runs.
            dataSetter(data => data.Insert(index, item));
        }

        /// <exclude />
        public void RemoveAt(int index)
        {
            dataSetter(data => data.RemoveAt(index));
        }

        /// <exclude />
        public TabStop this[int index]
        {
            get { return dataGetter()[index]; }
            set { dataSetter(data => data.Set(index, value)); }
        }

        /// <exclude />
        public void Add(TabStop item)
        {
            // Count is read before the insert, so the new stop is appended at the end.
            Insert(Count, item);
        }

        /// <exclude />
        public void Clear()
        {
            // The current data is ignored and replaced with the empty data.
            dataSetter(data => TabStopCollectionData.Empty);
        }

        /// <exclude />
        public bool Contains(TabStop item)
        {
            return dataGetter().Contains(item);
        }

        /// <exclude />
        public void CopyTo(TabStop[] array, int arrayIndex)
        {
            dataGetter().CopyTo(array, arrayIndex);
        }

        /// <exclude />
        public int Count
        {
            get { return dataGetter().Count; }
        }

        /// <exclude />
        public bool Remove(TabStop item)
        {
            // Only the first matching stop is removed; duplicates after it stay.
            int index = IndexOf(item);
            if (index >= 0)
            {
                RemoveAt(index);
                return true;
            }
            return false;
        }

        bool ICollection<TabStop>.IsReadOnly
        {
            get { return false; }
        }

        /// <exclude />
        public IEnumerator<TabStop> GetEnumerator()
        {
            return dataGetter().GetEnumerator();
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return this.GetEnumerator();
        }

        /// <exclude />
        public override bool Equals(object obj)
        {
            return this == (obj as TabStopCollection);
        }

        /// <exclude />
        public override int GetHashCode()
        {
            return provider.GetHashCode();
        }
        
        /// <exclude />
        public static bool operator ==(TabStopCollection first, TabStopCollection second)
        {
            // Two handles are equal when they wrap the same provider instance, even if they are
            // different objects; null equals only null.
            return ReferenceEquals(first, second) ||
                   ((object)first != null && (object)second != null && first.provider == second.provider);
        }

        /// <exclude />
        public static bool operator !=(TabStopCollection first, TabStopCollection second)
        {
            return !(first == second);
        }
    }
}
