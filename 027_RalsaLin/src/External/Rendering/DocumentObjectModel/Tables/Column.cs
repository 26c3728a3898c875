/*
 * Represents one table column as a live view. Cells fetches each item from the table's indexer at
 * this column's index and takes its count from the table's row count. ActualWidth reads
 * ColumnFormat.CalculatedWidth, and IsEmpty is computed once and kept.
 */
using External.Rendering.DocumentObjectModel;

namespace External.Rendering.DocumentObjectModel.Tables
{
    using RalsaLin.Collections;

    using System;
    using System.Collections.ObjectModel;
    using System.Diagnostics;
    using System.Linq;

    using External.Rendering.DocumentObjectModel;
    using External.Rendering.DocumentObjectModel.Tables;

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
            // Both callbacks read Table and Index each time they run, so the collection follows
            // the table's current rows.
            this.Cells = new ReadOnlyCollection<Cell>(new CallbackCollection<Cell>(delegate(int i) { return this.Table[i, Index]; }, delegate { return this.Table.Rows.Count; }));
            this.Format = new ColumnFormat();
        }

        public double ActualWidth { get { return Format.CalculatedWidth; } }

        public bool IsEmpty
        {
            get
            {
                if (!isEmpty.HasValue)
                {
                    // A column is empty when every cell has empty content or is merge-covered;
                    // with no rows All returns true. The result is kept after the first read.
                    isEmpty = Cells.All(c => c.Content.IsEmpty || c.IsMergeCovered);
                }

                return isEmpty.Value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public bool IsFirst { get { return Index == 0; } }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public bool IsLast { get { return Index == Table.Columns.Count - 1; } }

        #region API to Table

        internal static Column Create(Table table, int index)
        {
            return new Column(table, index);
        }

        /// <summary>
        /// Detaches the column by clearing Table and setting Index to -1.
        /// </summary>
        internal static void Delete(Column column)
        {
            column.Table = null;
            column.Index = -1;
        }

        #endregion
    }
}
