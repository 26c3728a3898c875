/*
 * Tracks merged table cells while reading a table row by row, turning per-cell vertical and
 * horizontal merge markers into RowSpan and ColumnSpan on the origin cell. For each cell the
 * caller calls IsContinuingMerge, then NextCell with the same merge state to move to the next grid
 * column, and it calls NextRow between rows. Vertical origins are kept per grid column across
 * rows, while the horizontal origin lives only within one row. A true result means the cell was
 * folded into an earlier origin cell.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Office.Document.Tables;

namespace RalsaLin.Office.Document.OpenXml
{
    internal sealed class TableReadMergeContext
    {
        /// <summary>
        /// Origin cell of the open vertical merge in each grid column; it survives across rows
        /// until a cell in that column neither continues nor restarts the merge.
        /// </summary>
        private readonly IDictionary<int, TableCell> vMergeStarts = new Dictionary<int, TableCell>();
        /// <summary>
        /// Origin of the current horizontal merge; null when none is open in this row.
        /// </summary>
        private TableCell hMergeStart;
        /// <summary>
        /// Grid column of the current cell, counted in grid columns, so a cell with gridSpan 3
        /// moves it on by 3.
        /// </summary>
        private int columnIndex;

        public bool IsContinuingMerge(MergeState mergeState, TableCellFormat cellFormat, Func<TableCell> getOrCreateTableCell)
        {
            // Skipped for horizontal continuations, so a cell that continues a horizontal merge
            // never opens, extends or closes a vertical one.
            if (mergeState.HMerge != Merge.Continue)
            {
                switch (mergeState.VMerge)
                {
                    case Merge.Continue:
                        {
                            TableCell firstCell;
                            // A vertical continuation with no recorded origin in this column
                            // changes nothing, and the result below is false.
                            if (vMergeStarts.TryGetValue(columnIndex, out firstCell))
                            {
                                firstCell.RowSpan += 1;

                                if (cellFormat != null)
                                {
                                    // The origin now reaches down to this cell's row, so its
                                    // bottom edge takes this cell's bottom border, while left and
                                    // right are reconciled.
                                    AdjustMergeCellBorders(firstCell.CellFormat.Borders, cellFormat.Borders, SingleBorderType.Bottom, SingleBorderType.Left, SingleBorderType.Right);
                                }
                            }
                        }
                        break;
                    case Merge.Restart:
                        vMergeStarts[columnIndex] = getOrCreateTableCell();
                        break;
                    default:
                        // Any other vertical state ends the column's merge, so a later
                        // continuation in this column finds no origin.
                        vMergeStarts.Remove(columnIndex);
                        break;
                }
            }

            // Skipped for vertical continuations, which also leave gridSpan alone because the
            // origin's width already covers them.
            if (mergeState.VMerge != Merge.Continue)
            {
                switch (mergeState.HMerge)
                {
                    case Merge.Continue:
                        if (hMergeStart != null)
                        {
                            hMergeStart.ColumnSpan += 1;

                            if (cellFormat != null)
                            {
                                AdjustMergeCellBorders(hMergeStart.CellFormat.Borders, cellFormat.Borders, SingleBorderType.Right, SingleBorderType.Top, SingleBorderType.Bottom);
                            }
                        }
                        break;
                    case Merge.Restart:
                        hMergeStart = getOrCreateTableCell();
                        break;
                    default:
                        hMergeStart = null;
                        break;
                }

                if (mergeState.GridSpan > 1)
                {
                    // A continuation spanning several grid columns widens the origin by its whole
                    // span; the one already counted above is part of it, so gridSpan 2 grows
                    // ColumnSpan by 2.
                    if (mergeState.HMerge == Merge.Continue && hMergeStart != null)
                    {
                        hMergeStart.ColumnSpan += mergeState.GridSpan - 1;

                        if (cellFormat != null)
                        {
                            AdjustMergeCellBorders(hMergeStart.CellFormat.Borders, cellFormat.Borders, SingleBorderType.Right, SingleBorderType.Top, SingleBorderType.Bottom);
                        }
                    }
                    else
                    {
                        // A cell that starts a merge or stands alone takes its width from
                        // gridSpan; a horizontal continuation with no open origin also ends up
                        // here.
                        getOrCreateTableCell().ColumnSpan = mergeState.GridSpan;
                    }
                }
            }

            // True only when the cell extends an origin that exists; for example, VMerge Continue
            // at column 2 with no origin recorded there gives false.
            return (mergeState.VMerge == Merge.Continue && vMergeStarts.ContainsKey(columnIndex))
                || (mergeState.HMerge == Merge.Continue && hMergeStart != null);
        }

        public void NextCell(MergeState mergeState)
        {
            // Called after IsContinuingMerge for each cell, because the merge lookups use the
            // column of the current cell before it advances.
            columnIndex += mergeState.GridSpan;
        }

        public void NextRow()
        {
            // Vertical origins are kept so the next row can continue them; only the horizontal
            // origin is dropped.
            hMergeStart = null;
            columnIndex = 0;
        }

        private static void AdjustMergeCellBorders(MultipleBorders originBorders, MultipleBorders cellBorders, SingleBorderType opposite, SingleBorderType side1, SingleBorderType side2)
        {
            // The opposite side is the outer edge in the merge direction, which after merging is
            // this cell's edge, so it is copied as it is.
            originBorders.SetBorder(opposite, cellBorders.GetBorder(opposite));
            AdjustMergeCellSideBorder(originBorders, cellBorders, side1);
            AdjustMergeCellSideBorder(originBorders, cellBorders, side2);
        }

        private static void AdjustMergeCellSideBorder(MultipleBorders originBorders, MultipleBorders cellBorders, SingleBorderType side)
        {
            var originBorder = originBorders.GetBorder(side);
            var cellBorder = cellBorders.GetBorder(side);
            // Sides that are equal on both cells are kept unchanged.
            if (originBorder != cellBorder)
            {
                // An explicit None on the origin wins and is kept.
                if (originBorder != null && originBorder.Value.Style == SingleBorderStyle.None)
                {
                    return;
                }

                // Otherwise an explicit None on the continuing cell is adopted.
                if (cellBorder != null && cellBorder.Value.Style == SingleBorderStyle.None)
                {
                    originBorders.SetBorder(side, cellBorder);
                    return;
                }

                // Two different visible borders, or one border that is missing, leave the side
                // cleared to null; for example, origin single and cell double give null.
                originBorders.SetBorder(side, default(SingleBorder?));
            }
        }
    }
}
