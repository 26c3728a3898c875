/*
 * Walks table rows for writing while tracking vertical merges by starting column. WriteTableCells
 * hands each cell and a MergeState to the caller's writer. With no tracked merges it reports each
 * cell's own last merge state. Otherwise it steps through grid columns: where a tracked start
 * matches the default cell's span, it writes the merge's first cell as a vertical continuation,
 * and it records each real cell through AddVMergeStart. The map persists across calls, so each row
 * sees the starts left by earlier rows. The default cell supplies the span used for matching and
 * the merge entries appended to each start's first cell.
 */
using RalsaLin.Office.Document.Tables;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;

namespace RalsaLin.Office.Document.OpenXml
{
    sealed class TableWriteMergeContext
    {
        private readonly TableCell defaultTableCell;
        /// <summary>
        /// Keyed by the grid column where a vertical merge starts. Row counts how many times the
        /// start at that column has been replaced.
        /// </summary>
        private readonly IDictionary<int, TableCellSpan> vMergeStarts = new Dictionary<int, TableCellSpan>();

        /// <summary>
        /// Pairs the first cell of a vertical merge with the row and column numbers that
        /// AddVMergeStart assigns.
        /// </summary>
        sealed class TableCellSpan
        {
            private int row;
            private int column;
            private TableCell firstCell;

            public int Row
            {
                [MethodImpl(MethodImplOptions.NoInlining)]
                get
                {
                    return this.row;
                }
                [MethodImpl(MethodImplOptions.NoInlining)]
                set
                {
                    this.row = value;
                }
            }

            public int Column
            {
                [MethodImpl(MethodImplOptions.NoInlining)]
                get
                {
                    return this.column;
                }
                [MethodImpl(MethodImplOptions.NoInlining)]
                set
                {
                    this.column = value;
                }
            }

            public TableCell FirstCell
            {
                [MethodImpl(MethodImplOptions.NoInlining)]
                get
                {
                    return this.firstCell;
                }
                [MethodImpl(MethodImplOptions.NoInlining)]
                private set
                {
                    this.firstCell = value;
                }
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            public TableCellSpan(TableCell firstCell)
            {
                this.firstCell = firstCell;
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public TableWriteMergeContext(TableCell defaultTableCell)
        {
            this.defaultTableCell = defaultTableCell;
        }

        /// <summary>
        /// True once any vertical merge start is tracked; only then does WriteTableCells walk
        /// columns.
        /// </summary>
        public bool HasMerges
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return this.vMergeStarts.Any(); }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private int GetLastColumnIndex()
        {
            // Right edge of the farthest tracked merge: starts at column 0 with span 2 and at
            // column 3 with span 1 give 4. It is called only when the map is non-empty, so Max
            // always has input.
            return this.vMergeStarts.Select(kv => kv.Key + kv.Value.FirstCell.GridSpan).Max();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool TryGetVMergeStartState(int columnIndex, out MergeState mergeState, out TableCell firstCell)
        {
            var gridSpan = this.defaultTableCell.GridSpan;
            TableCellSpan vMergeStart;

            // A tracked start counts only when its first cell spans exactly the default cell's
            // span; otherwise the column is treated as holding a real cell.
            if (this.vMergeStarts.TryGetValue(columnIndex, out vMergeStart) && vMergeStart.FirstCell.GridSpan == gridSpan)
            {
                mergeState = new MergeState(Merge.Continue, Merge.None, gridSpan);
                firstCell = vMergeStart.FirstCell;
                return true;
            }

            mergeState = default(MergeState);
            firstCell = null;
            return false;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private MergeState AddVMergeStart(int columnIndex, TableCell cell)
        {
            TableCellSpan vMergeStart;
            if (this.vMergeStarts.TryGetValue(columnIndex, out vMergeStart))
            {
                // When the start's last merge already continues vertically with this cell's span,
                // the cell's borders move into that merge entry and the cell keeps default
                // borders.
                var lastMergeState = vMergeStart.FirstCell.TableCellMerges.LastMergeState();
                if (lastMergeState.GridSpan == cell.GridSpan && lastMergeState.VMerge == VerticalCellMerge.Continue)
                {
                    var cellBorders = cell.CellBorders;
                    cell.CellBorders = default(MultipleBorders);
                    vMergeStart.FirstCell.TableCellMerges.Last = new TableCellMerge(lastMergeState.VMerge, lastMergeState.HMerge, cell.HorizontalContentAlignment, cell.VerticalContentAlignment, lastMergeState.ReservedBottomMarginPercent, cellBorders);
                }
                else
                {
                    // Any other case replaces the start at this column with this cell, whose Row
                    // is one more than that of the start it replaces.
                    vMergeStart = new TableCellSpan(cell) { Row = vMergeStart.Row + 1, Column = columnIndex };
                    this.vMergeStarts[columnIndex] = vMergeStart;
                }
            }
            else
            {
                // The first start seen at a column gets row 0.
                vMergeStart = new TableCellSpan(cell) { Row = 0, Column = columnIndex };
                this.vMergeStarts[columnIndex] = vMergeStart;
            }

            // Every path appends the default cell's merge entries to the current start's first
            // cell, including when this cell has just become the start.
            vMergeStart.FirstCell.TableCellMerges.Add(this.defaultTableCell.TableCellMerges.Items);

            var tableCellMerge = cell.TableCellMerges.LastMergeState();
            // The state reported to the writer is the cell's own last merge entry, not the
            // start's.
            return new MergeState(tableCellMerge.VMerge, tableCellMerge.HMerge, tableCellMerge.GridSpan);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void WriteTableCells(TableRow row, External.Action<TableCell, MergeState> tableCellWriter)
        {
            // With no tracked merges, cells are written one to one in row order.
            if (!this.vMergeStarts.Any())
            {
                foreach (var cell in row.Cells)
                {
                    var tableCellMerge = cell.TableCellMerges.LastMergeState();
                    var mergeState = new MergeState(tableCellMerge.VMerge, tableCellMerge.HMerge, tableCellMerge.GridSpan);

                    tableCellWriter(cell, mergeState);
                }
            }
            else
            {
                // Columns are walked until every tracked merge is covered, even past the row's
                // last real cell.
                int endColumnIndex = this.GetLastColumnIndex();

                using (var cells = row.Cells.GetOrCreateEnumerator())
                {
                    TableCell cell;
                    for (int columnIndex = 0; ; )
                    {
                        MergeState mergeState; TableCell mergeFirstCell;
                        // A matching tracked start at this column is written before any real cell
                        // and takes up its span of columns; no cell from the row is consumed.
                        if (this.TryGetVMergeStartState(columnIndex, out mergeState, out mergeFirstCell))
                        {
                            tableCellWriter(mergeFirstCell, mergeState);
                            // A span of 0 still moves one column, so the loop always progresses.
                            columnIndex += Math.Max(1, mergeState.GridSpan);
                            continue;
                        }

                        // Once the row has no cells left, columns are stepped one at a time up to
                        // endColumnIndex so starts further right still get written. With an end of
                        // 4 and a row ending at column 1, columns 1 to 3 are checked and the loop
                        // stops at 4.
                        if (!cells.TryNext(out cell))
                        {
                            if (columnIndex >= endColumnIndex)
                                break;

                            columnIndex++;
                            continue;
                        }

                        // Each real cell becomes, or merges into, the start at its column before
                        // it is written.
                        mergeState = this.AddVMergeStart(columnIndex, cell);
                        tableCellWriter(cell, mergeState);
                        columnIndex += Math.Max(1, mergeState.GridSpan);
                    }
                }
            }
        }
    }
}
