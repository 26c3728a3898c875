/*
 * Lays out table rows for writing and inserts vertical-merge continuation cells wherever a cell
 * from an earlier row spans down. Rows go to WriteTableCells in order, because each call uses up
 * one row of every pending merge in vMergeStarts. tableCellWriter receives, each with its merge
 * state, the row's real cells, continuations (the origin cell with a Continue state) and default
 * filler cells.
 */
using System.Collections.Generic;
using RalsaLin.Office.Document.Tables;

namespace RalsaLin.Office.Document.OpenXml
{
    internal sealed class TableWriteMergeContext
    {
        private readonly TableCell defaultTableCell;
        /// <summary>
        /// Pending vertical merges keyed by the origin's grid column; Row holds the number of rows
        /// still to cover plus one.
        /// </summary>
        private readonly IDictionary<int, TableCellSpan> vMergeStarts = new Dictionary<int, TableCellSpan>();

        public TableWriteMergeContext(TableCell defaultTableCell)
        {
            this.defaultTableCell = defaultTableCell;
        }

        public bool HasMerges => vMergeStarts.Count > 0;

        private int GetLastColumnIndex()
        {
            // Starts at -1 so that, with no pending merges, the trailing loop in WriteTableCells
            // does not run.
            int maxColumnCount = -1;
            foreach (int columnIndex in vMergeStarts.Keys)
            {
                if (columnIndex > maxColumnCount)
                {
                    maxColumnCount = columnIndex;
                }
            }
            return maxColumnCount;
        }

        private bool TryGetVMergeStartState(int columnIndex, out MergeState mergeState, out TableCell firstCell)
        {
            TableCellSpan tableCellSpan;
            if (vMergeStarts.TryGetValue(columnIndex, out tableCellSpan))
            {
                // Example: RowSpan 3 stores Row 3; the next row drops it to 2 and keeps it, and
                // the row after drops it to 1 and removes it, which gives two continuation cells.
                tableCellSpan.Row -= 1;
                if (tableCellSpan.Row <= 1)
                {
                    vMergeStarts.Remove(columnIndex);
                }

                // The continuation takes the origin's ColumnSpan as its gridSpan, so it covers the
                // same grid width.
                mergeState = new MergeState(Merge.Continue, Merge.None, tableCellSpan.Column);
                firstCell = tableCellSpan.FirstCell;
                return true;
            }

            mergeState = new MergeState(Merge.None, Merge.None, 1);
            firstCell = null;
            return false;
        }

        private MergeState AddVMergeStart(int columnIndex, TableCell cell)
        {
            if (cell.RowSpan > 1)
            {
                // Dictionary.Add throws if this column already holds a pending merge.
                vMergeStarts.Add(columnIndex, new TableCellSpan(cell) { Row = cell.RowSpan, Column = cell.ColumnSpan });
            }
            return new MergeState(cell.RowSpan > 1 ? Merge.Restart : Merge.None,
                Merge.None, cell.ColumnSpan);
        }

        public void WriteTableCells(TableRow row, System.Action<TableCell, MergeState> tableCellWriter)
        {
            int columnIndex = 0;
            MergeState mergeState;
            bool hasCells = false;

            foreach (var cell in row.Cells)
            {
                TableCell firstCell;
                // Continuations from earlier rows are written before the real cell at each column,
                // and several can come one after another.
                while (TryGetVMergeStartState(columnIndex, out mergeState, out firstCell))
                {
                    hasCells = true;
                    tableCellWriter(firstCell, mergeState);

                    columnIndex += mergeState.GridSpan;
                }

                mergeState = AddVMergeStart(columnIndex, cell);
                hasCells = true;
                tableCellWriter(cell, mergeState);

                columnIndex += mergeState.GridSpan;
            }

            // Columns beyond the row's own cells that still hold pending merges get continuations,
            // and gaps before them get defaultTableCell with gridSpan 1; for example, one cell and
            // then a pending merge at column 2 writes a default cell at column 1 and a
            // continuation at column 2.
            int lastColumn = GetLastColumnIndex();
            while (columnIndex <= lastColumn)
            {
                TableCell firstCell;
                if (!TryGetVMergeStartState(columnIndex, out mergeState, out firstCell))
                {
                    firstCell = defaultTableCell;
                }
                hasCells = true;
                tableCellWriter(firstCell, mergeState);
                columnIndex += mergeState.GridSpan;
            }

            if (!hasCells)
            {
                // An empty row with no pending merges still gets one default cell.
                tableCellWriter(defaultTableCell, new MergeState());
            }
        }

        private sealed class TableCellSpan
        {
            public int Row { get; set; }
            public int Column { get; set; }
            public TableCell FirstCell { get; private set; }

            public TableCellSpan(TableCell firstCell)
            {
                FirstCell = firstCell;
            }
        }
    }
}
