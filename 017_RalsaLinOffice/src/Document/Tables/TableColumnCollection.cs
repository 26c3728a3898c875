using System;
using System.Collections.Generic;

namespace RalsaLin.Office.Document.Tables
{
    /// <summary>
    /// Represents a collection of table columns.
    /// </summary>
    public sealed class TableColumnCollection : System.Collections.ObjectModel.Collection<TableColumn>
    {
        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="TableColumnCollection"/> class.
        /// </summary>
        public TableColumnCollection()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="TableColumnCollection"/> class.
        /// </summary>
        /// <param name="columns">The set of columns.</param>
        public TableColumnCollection(params TableColumn[] columns) : base(new List<TableColumn>(columns))
        {
        }

        #endregion

        #region Methods

        /// <summary>
        /// Inserts an item into the list.
        /// </summary>
        /// <param name="index">The index.</param>
        /// <param name="item">The item.</param>
        /// <exception cref="System.ArgumentNullException"><paramref name="item"/> is <see langword="null"/>.</exception>
        protected override void InsertItem(int index, TableColumn item)
        {
            // Rejecting null here also covers Add and the base collection's other insertion paths,
            // since they route through InsertItem.
            if (item == null)
            {
                // Every entry must be a real column because Clone and other callers use entries
                // without null checks.
                throw new ArgumentNullException("item");
            }

            base.InsertItem(index, item);
        }

        /// <summary>
        /// Replaces an item info the list.
        /// </summary>
        /// <param name="index">The index.</param>
        /// <param name="item">The item.</param>
        /// <exception cref="System.ArgumentNullException"><paramref name="item"/> is <see langword="null"/>.</exception>
        protected override void SetItem(int index, TableColumn item)
        {
            // Replacing by index goes through SetItem, so null is refused here as well as on
            // insert.
            if (item == null)
            {
                throw new ArgumentNullException("item");
            }

            base.SetItem(index, item);
        }

        internal TableColumnCollection Clone()
        {
            // Each column is cloned so edits to the copy do not change this collection's columns.
            var c = new TableColumnCollection();

            foreach (TableColumn column in this)
            {
                c.Add(column.Clone());
            }

            return c;
        }

        #endregion
    }
}
