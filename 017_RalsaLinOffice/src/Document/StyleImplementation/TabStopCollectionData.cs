using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace RalsaLin.Office.Document.StyleImplementation
{
    /// <summary>
    /// Holds a collection of immutable tab stops
    /// </summary>
    internal sealed class TabStopCollectionData : ReadOnlyCollection<TabStop>, IEquatable<TabStopCollectionData>
    {
        /// <summary>
        /// Shared empty instance; safe to reuse because no method changes an instance.
        /// </summary>
        public static readonly TabStopCollectionData Empty = new TabStopCollectionData(new TabStop[0]);

        /// <summary>
        /// The list is wrapped, not copied, so a caller that keeps and changes it would change this
        /// collection.
        /// </summary>
        public TabStopCollectionData(IList<TabStop> items)
            : base(items)
        {

        }

        /// <summary>
        /// Inserts a new <see cref="TabStop"/> into the collection and returns a <see cref="TabStopCollectionData"/> containing it.
        /// </summary>
        /// <param name="index">The index where you want to insert the item.</param>
        /// <param name="item">The <see cref="TabStop"/> to insert.</param>
        /// <returns>
        /// A new object containing the supplied object.
        /// </returns>
        public TabStopCollectionData Insert(int index, TabStop item)
        {
            // Copies before inserting so this instance stays unchanged. An index outside 0..Count
            // throws from List.Insert.
            List<TabStop> tempList = new List<TabStop>(this);
            tempList.Insert(index, item);
            return new TabStopCollectionData(tempList);
        }

        /// <summary>
        /// Replaces the <see cref="TabStop"/> at the specified index in the collection and returns a <see cref="TabStopCollectionData"/> containing the replacement <see cref="TabStop"/>.
        /// </summary>
        /// <param name="index">The index where you want to replace the item.</param>
        /// <param name="item">The replacement <see cref="TabStop"/>.</param>
        /// <returns>
        /// A new object containing the supplied object.
        /// </returns>
        public TabStopCollectionData Set(int index, TabStop item)
        {
            // Index must be within 0..Count-1, or the list indexer throws.
            var newList = new List<TabStop>(this);
            newList[index] = item;
            return new TabStopCollectionData(newList);
        }

        /// <summary>
        /// Removes the <see cref="TabStop"/> at the specified index and returns a <see cref="TabStopCollectionData"/> without it.
        /// </summary>
        /// <param name="index">The index of the item to remove.</param>
        /// <returns>
        /// A new object without the removed object.
        /// </returns>
        public TabStopCollectionData RemoveAt(int index)
        {
            var newList = new List<TabStop>(this);
            newList.RemoveAt(index);
            return new TabStopCollectionData(newList);
        }

        /// <summary>
        /// Order-sensitive: the same stops in another order are not equal. A null other is never
        /// equal.
        /// </summary>
        public bool Equals(TabStopCollectionData other)
        {
            // Uses the overloaded == below, which returns at once because the second argument is
            // null, so this does not recurse.
            if (other == default(TabStopCollectionData))
            {
                return false;
            }

            if (this.Count != other.Count)
            {
                return false;
            }

            for (var index = 0; index < this.Count; index++)
            {
                if (!this[index].Equals(other[index]))
                {
                    return false;
                }
            }

            return true;
        }

        public override bool Equals(object obj)
        {
            return Equals(obj as TabStopCollectionData);
        }

        /// <summary>
        /// XOR ignores order, so collections equal in value always hash alike; reordered lists may
        /// share a hash.
        /// </summary>
        public override int GetHashCode()
        {
            var result = 0;
            foreach (var item in this)
            {
                result ^= item.GetHashCode();
            }

            return result;
        }

        public static bool operator ==(TabStopCollectionData first, TabStopCollectionData second)
        {
            if (ReferenceEquals(first, second))
            {
                return true;
            }

            // first is null and second is not, so this asks second, which returns false for null.
            if (ReferenceEquals(first, null))
            {
                return second.Equals(first);
            }

            return first.Equals(second);
        }

        public static bool operator !=(TabStopCollectionData first, TabStopCollectionData second)
        {
            return !(first == second);
        }
    }
}
