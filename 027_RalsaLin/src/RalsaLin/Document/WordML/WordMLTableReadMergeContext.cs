/*
 * Tracks vertical and horizontal cell merging while the cells of a table are read row by row.
 * MergeState carries one cell's vMerge, hMerge and grid span. WordMLTableReadMergeContext keeps
 * the grid column of the current cell, one open vertical merge start per grid column that lasts
 * across rows, and one open horizontal merge start for the current row. For each cell,
 * IsContinuingMerge runs before NextCell advances the column, and NextRow resets the row state. A
 * continuing cell grows the start cell's RowSpan or ColumnSpan and gives it its far-edge border.
 */
using System;
using System.Collections.Generic;

using RalsaLin.Document.Tables;
using External.Fixed.Structure;

namespace RalsaLin.Document.WordML
{
    internal struct MergeState
    {
        private readonly Merge vMerge;
        private readonly Merge hMerge;
        /// <summary>
        /// Stored minus one, so a default MergeState with all fields zero reports a GridSpan of 1.
        /// A span of 3 is stored as 2 and read back as 3.
        /// </summary>
        private readonly int gridSpan;

        public MergeState(Merge vMerge, Merge hMerge, int gridSpan)
        {
            this.vMerge = vMerge;
            this.hMerge = hMerge;
            this.gridSpan = gridSpan - 1;
        }

        public Merge VMerge
        {
            get { return vMerge; }
        }

        public Merge HMerge
        {
            get { return hMerge; }
        }

        public int GridSpan
        {
            get { return gridSpan + 1; }
        }
    }

    internal sealed class WordMLTableReadMergeContext
    {
        /// <summary>
        /// Keyed by the grid column where a vertical merge started. NextRow keeps these entries, so
        /// a merge can continue in later rows.
        /// </summary>
        private readonly IDictionary<int, TableCell> vMergeStarts = new Dictionary<int, TableCell>();
        private TableCell hMergeStart;
        private int columnIndex;

        public bool IsContinuingMerge(MergeState mergeState, TableCellFormat cellFormat, Func<TableCell> getOrCreateTableCell)
        {
            TableCell mergeStart;

            // A cell that continues a horizontal merge takes no part in vertical merging. A cell
            // that continues a vertical merge skips the horizontal part below, including its grid
            // span.
            if (mergeState.HMerge != Merge.Continue)
            {
                switch (mergeState.VMerge)
                {
                    case Merge.Continue:
                        if (vMergeStarts.TryGetValue(columnIndex, out mergeStart))
                        {
                            // The merged cell now reaches this row, so its bottom border comes
                            // from this cell.
                            mergeStart.RowSpan++;
                            if (cellFormat != null)
                            {
                                AdjustMergeCellBorders(
                                    mergeStart.CellFormat.Borders,
                                    cellFormat.Borders,
                                    SingleBorderType.Bottom,
                                    SingleBorderType.Left,
                                    SingleBorderType.Right);
                            }
                        }
                        break;

                    case Merge.Restart:
                        vMergeStarts[columnIndex] = getOrCreateTableCell();
                        break;

                    default:
                        // Any other value ends a vertical merge at this column.
                        vMergeStarts.Remove(columnIndex);
                        break;
                }
            }

            if (mergeState.VMerge != Merge.Continue)
            {
                switch (mergeState.HMerge)
                {
                    case Merge.Continue:
                        if (hMergeStart != null)
                        {
                            hMergeStart.ColumnSpan++;
                            if (cellFormat != null)
                            {
                                AdjustMergeCellBorders(
                                    hMergeStart.CellFormat.Borders,
                                    cellFormat.Borders,
                                    SingleBorderType.Right,
                                    SingleBorderType.Top,
                                    SingleBorderType.Bottom);
                            }
                        }
                        break;

                    case Merge.Restart:
                        hMergeStart = getOrCreateTableCell();
                        break;

                    default:
                        // A cell without a horizontal merge closes any open horizontal merge in
                        // this row.
                        hMergeStart = null;
                        break;
                }

                // Example: a horizontal continuation with gridSpan 3 adds 1 above and 2 here, so
                // the start cell's span grows by 3.
                if (mergeState.GridSpan > 1)
                {
                    if (mergeState.HMerge == Merge.Continue && hMergeStart != null)
                    {
                        hMergeStart.ColumnSpan += mergeState.GridSpan - 1;
                        if (cellFormat != null)
                        {
                            AdjustMergeCellBorders(
                                hMergeStart.CellFormat.Borders,
                                cellFormat.Borders,
                                SingleBorderType.Right,
                                SingleBorderType.Top,
                                SingleBorderType.Bottom);
                        }
                    }
                    else
                    {
                        // A cell that is not a horizontal continuation keeps its own span; for
                        // example, a restart cell with gridSpan 2 gets ColumnSpan 2.
                        getOrCreateTableCell().ColumnSpan = mergeState.GridSpan;
                    }
                }
            }

            // True only when the cell continues a merge whose start cell is known; a continuation
            // without a start returns false.
            return mergeState.VMerge == Merge.Continue && vMergeStarts.ContainsKey(columnIndex)
                || mergeState.HMerge == Merge.Continue && hMergeStart != null;
        }

        public void NextCell(MergeState mergeState)
        {
            // Advances by the cell's full grid span, so vertical merge keys stay aligned with grid
            // columns.
            columnIndex += mergeState.GridSpan;
        }

        public void NextRow()
        {
            hMergeStart = null;
            columnIndex = 0;
        }

        private static void AdjustMergeCellBorders(
            MultipleBorders originBorders,
            MultipleBorders cellBorders,
            SingleBorderType opposite,
            SingleBorderType side1,
            SingleBorderType side2)
        {
            // The far edge of the merged area now lies at this cell, so this cell's border there
            // replaces the start cell's. The two sides are reconciled separately.
            originBorders.SetBorder(opposite, cellBorders.GetBorder(opposite));
            AdjustMergeCellSideBorder(originBorders, cellBorders, side1);
            AdjustMergeCellSideBorder(originBorders, cellBorders, side2);
        }

        private static void AdjustMergeCellSideBorder(
            MultipleBorders originBorders,
            MultipleBorders cellBorders,
            SingleBorderType side)
        {
            // Matching borders are kept. Otherwise an explicit None on the start cell wins, a None
            // on this cell is copied, and any other mismatch clears the side to unset; for
            // example, single against double leaves null.
            SingleBorder? originBorder = originBorders.GetBorder(side);
            SingleBorder? cellBorder = cellBorders.GetBorder(side);

            if (originBorder != cellBorder)
            {
                if (originBorder != null && originBorder.Value.Style == BorderStyle.None)
                    return;

                if (cellBorder != null && cellBorder.Value.Style == BorderStyle.None)
                {
                    originBorders.SetBorder(side, cellBorder);
                }
                else
                {
                    originBorders.SetBorder(side, null);
                }
            }
        }
    }
}
