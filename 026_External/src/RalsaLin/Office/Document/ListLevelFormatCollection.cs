/*
 * Declares a read-only collection of list level formats, with a nested IList adapter built from a
 * list level format collection provider. In the members shown, the adapter's constructor keeps
 * nothing from the provider, and its insert, remove, add, clear and copy members have empty
 * bodies.
 */
using RalsaLin.Office.Common;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// display the list level formatting data.
    /// </summary>
    public sealed partial class ListLevelFormatCollection : ReadOnlyCollection<ListLevelFormat>
    {
        /// <summary>
        /// Contains a ListProvider to access to the listformat values.
        /// </summary>
        private sealed partial class ListProvider : IList<ListLevelFormat>
        {
            /// <summary>
            /// The provider argument is not used in this constructor body.
            /// </summary>
            public ListProvider(RalsaLin.Office.Document.StyleImplementation.IListLevelFormatCollectionProvider provider)
            {
            }

            #region IList Members

            /// <summary>
            /// Insert, RemoveAt, Add and Clear have empty bodies, so calling them leaves the list
            /// unchanged and raises no error.
            /// </summary>
            public void Insert(int index, ListLevelFormat item)
            {
            }

            public void RemoveAt(int index)
            {
            }

            #endregion

            #region ICollection<ListLevelFormat> Members

            public void Add(ListLevelFormat item)
            {
            }

            public void Clear()
            {
            }

            /// <summary>
            /// CopyTo writes nothing into array, whatever arrayIndex is.
            /// </summary>
            public void CopyTo(ListLevelFormat[] array, int arrayIndex)
            {
            }

            #endregion
        }
    }
}
