namespace RalsaLin.Document.StyleImplementation
{
    using System;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;

    /// <summary>
    /// Encapsulates readonly collection of <see cref="TabStop"/> elements implementing
    /// implements revisable equality semantics.
    /// It is used as a value of <see cref="ParagraphFormatData"/> property.
    /// </summary>
    internal sealed class TabStopCollectionData : ReadOnlyCollection<TabStop>, IEquatable<TabStopCollectionData>
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="TabStopCollectionData"/> class,
        /// containing supplied tab stops.
        /// </summary>
        /// <param name="items">Tab stops.</param>
        public TabStopCollectionData(IList<TabStop> items)
            : base(items)
        {
        }

        /// <summary>
        /// Inserts element at specified position.
        /// </summary>
        /// <param name="index">Zero based index of insertion point.</param>
        /// <param name="item">Element to be inserted.</param>
        /// <returns>Resulting collection.</returns>
        public TabStopCollectionData Insert(int index, TabStop item)
        {
            // Each edit copies into a new list and wraps it, so existing instances never change
            // and can be shared.
            var results = new List<TabStop>(this);
            results.Insert(index, item);
            return new TabStopCollectionData(results);
        }

        /// <summary>
        /// Changes value of element at specified index.
        /// </summary>
        /// <param name="index">Zero based index of the change point.</param>
        /// <param name="item">New element value.</param>
        /// <returns>Resulting collection.</returns>
        public TabStopCollectionData Set(int index, TabStop item)
        {
            var results = new List<TabStop>(this);
            results[index] = item;
            return new TabStopCollectionData(results);
        }

        /// <summary>
        /// Removes item at specified position.
        /// </summary>
        /// <param name="index">Zero based index of removed item.</param>
        /// <returns>Resulting collection.</returns>
        public TabStopCollectionData RemoveAt(int index)
        {
            var results = new List<TabStop>(this);
            results.RemoveAt(index);
            return new TabStopCollectionData(results);
        }

        /// <summary>
        /// Order matters: the same stops in a different order are not equal.
        /// </summary>
        public bool Equals(TabStopCollectionData other)
        {
            if ((other != null) && (this.Count == other.Count))
            {
                for (int i = 0; i < this.Count; i++)
                {
                    if (!this[i].Equals(other[i]))
                    {
                        return false;
                    }
                }

                return true;
            }

            return false;
        }

        public override bool Equals(object obj) =>
            this.Equals(obj as TabStopCollectionData);

        /// <summary>
        /// The XOR hash ignores order, which stays consistent with Equals because equal collections
        /// hash the same; two identical stops cancel each other to 0.
        /// </summary>
        public override int GetHashCode()
        {
            int result = 0;

            foreach (var item in this)
            {
                result ^= item.GetHashCode();
            }

            return result;
        }

        /// <summary>
        /// Determines whether two collections are equal.
        /// </summary>
        public static bool operator ==(TabStopCollectionData first, TabStopCollectionData second)
        {
            // When first is null and second is not, the call goes through second, so a null
            // operand never causes a dereference.
            if (!ReferenceEquals(first, second))
            {
                if (!ReferenceEquals(first, null))
                {
                    return first.Equals(second);
                }

                // Here second cannot be null, since both being null is caught by the
                // ReferenceEquals check above.
                return second.Equals(first);
            }

            return true;
        }

        /// <summary>
        /// Determines whether two collections are not equal.
        /// </summary>
        public static bool operator !=(TabStopCollectionData first, TabStopCollectionData second) =>
            !(first == second);

        /// <summary>
        /// Empty collection of tab stops.
        /// </summary>
        public static readonly TabStopCollectionData Empty = new TabStopCollectionData(new TabStop[0]);
    }
}
