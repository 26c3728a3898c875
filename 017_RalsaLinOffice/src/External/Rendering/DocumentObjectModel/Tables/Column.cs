/*
 * Represents one table column as a view over the table's grid. Its cells are fetched from the
 * table on each access, its width comes from its ColumnFormat, and its emptiness is computed once
 * and kept. Delete detaches it by clearing the table and setting the index to -1.
 */
using System;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Office.Collections;

namespace External.Rendering.DocumentObjectModel.Tables
{
    [DebuggerDisplay("Index = {Index}, ActualWidth = {ActualWidth}")]
    internal sealed class Column
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool? isEmpty;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public Table Table { get; private set; }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public int Index { get; private set; }
        public ReadOnlyCollection<Cell> Cells { get; private set; }
        public ColumnFormat Format { get; set; }
        
        private Column(Table table, int index)
        {
            this.Table = table;
            this.Index = index;
            // The collection calls back into the table for each item and for the count, so it
            // follows the table's current row count instead of holding a copied list.
            this.Cells = new ReadOnlyCollection<Cell>(new CallbackCollection<Cell>(i => this.Table[i, this.Index], () => this.Table.Rows.Count));
            this.Format = new ColumnFormat();
        }

        public double ActualWidth
        {
            get { return Format.CalculatedWidth; }
        }

        public bool IsEmpty
        {
            get
            {
                // Computed on first read and kept. Covered merge cells count as empty, so a column
                // holding only the covered part of a merge is empty.
                if (!isEmpty.HasValue)
                    isEmpty = Cells.All(c => c.Content.IsEmpty || c.IsMergeCovered);
                return isEmpty.Value;
            }
        }

        internal static Column Create(Table table, int index)
        {
            return new Column(table, index);
        }

        internal static void Delete(Column column)
        {
            // After this, Cells, IsLast and any other member that reaches Table no longer work.
            column.Table = null;
            column.Index = -1;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public bool IsFirst
        {
            get { return this.Index == 0; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public bool IsLast
        {
            get { return this.Index == this.Table.Columns.Count - 1; }
        }
    }
}
