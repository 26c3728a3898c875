using System;
using System.Collections.Generic;
using RalsaLin.Document.Tables;

namespace RalsaLin.Document.OpenXml;

/// <summary>
/// Expands stored row spans back into restart and continue cells, one row at a time, in grid column
/// order.
/// </summary>
internal sealed class TableWriteMergeContext
{
    private readonly TableCell defaultTableCell;
    private readonly IDictionary<int, TableCellSpan> vMergeStarts = new Dictionary<int, TableCellSpan>();

    public TableWriteMergeContext(TableCell defaultTableCell) => this.defaultTableCell = defaultTableCell;

    public bool HasMerges => vMergeStarts.Count > 0;

    private int GetLastColumnIndex()
    {
        var lastIndex = -1;
        foreach (var columnIndex in vMergeStarts.Keys)
        {
            if (columnIndex > lastIndex)
                lastIndex = columnIndex;
        }
        return lastIndex;
    }

    /// <summary>
    /// Each call consumes one row of the span; at a remaining count of 1 the entry is removed, so a
    /// row span of 3 yields two continue cells.
    /// </summary>
    private bool TryGetVMergeStartState(int columnIndex, out MergeState mergeState, out TableCell firstCell)
    {
        if (vMergeStarts.TryGetValue(columnIndex, out var tableCellSpan))
        {
            if (--tableCellSpan.Row <= 1)
                vMergeStarts.Remove(columnIndex);

            mergeState = new MergeState(Merge.Continue, Merge.None, tableCellSpan.Column);
            firstCell = tableCellSpan.FirstCell;
            return true;
        }
        else
        {
            mergeState = new MergeState(Merge.None, Merge.None, 1);
            firstCell = null;
            return false;
        }
    }

    /// <summary>
    /// Only cells spanning more than one row are recorded; Add throws if a merge is still open in
    /// the same column.
    /// </summary>
    private MergeState AddVMergeStart(int columnIndex, TableCell cell)
    {
        if (cell.RowSpan > 1)
            vMergeStarts.Add(columnIndex, new TableCellSpan(cell) { Row = cell.RowSpan, Column = cell.ColumnSpan });

        return new MergeState(cell.RowSpan > 1 ? Merge.Restart : Merge.None, Merge.None, cell.ColumnSpan);
    }

    /// <summary>
    /// Before each real cell, every open vertical merge at the current column is written as a
    /// continue cell first.
    /// </summary>
    public void WriteTableCells(TableRow row, Action<TableCell, MergeState> tableCellWriter)
    {
        /* Continue vertical merges until next cell where there is no merge which consists of either a "no overlay"
           cell or another merge and write current table cell, then end sequence. */
        var columnIndex = 0;
        var hasWrittenCell = false;

        foreach (var cell in row.Cells)
        {
            while (TryGetVMergeStartState(columnIndex, out var continueMergeState, out var firstCell))
            {
                hasWrittenCell = true;
                tableCellWriter(firstCell, continueMergeState);
                columnIndex += continueMergeState.GridSpan;
            }

            var vMergeState = AddVMergeStart(columnIndex, cell);
            hasWrittenCell = true;
            tableCellWriter(cell, vMergeState);
            columnIndex += vMergeState.GridSpan;
        }

        // Write remaining vertical merge continue cells.
        var maxColumnIndex = GetLastColumnIndex();
        // Fills continue cells for open merges to the right of the row's last real cell.
        while (columnIndex <= maxColumnIndex)
        {
            // A column with no open merge gets the default cell with span 1, so the grid stays
            // in step.
            if (!TryGetVMergeStartState(columnIndex, out var mergeState, out var tableCell))
                tableCell = defaultTableCell;
            hasWrittenCell = true;
            tableCellWriter(tableCell, mergeState);

            columnIndex += mergeState.GridSpan;
        }

        // Write default table cell if it's an empty row without any cells.
        if (!hasWrittenCell)
            tableCellWriter(defaultTableCell, default(MergeState));
    }

    private sealed class TableCellSpan
    {
        public TableCellSpan(TableCell firstCell) => FirstCell = firstCell;

        public int Row { get; set; }

        public int Column { get; set; }

        public TableCell FirstCell { get; private set; }
    }
}
