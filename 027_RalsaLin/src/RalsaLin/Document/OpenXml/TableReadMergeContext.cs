using System;
using System.Collections.Generic;
using RalsaLin.Document.Tables;
using External.Fixed.Structure;

namespace RalsaLin.Document.OpenXml;

/// <summary>
/// Tracks merge origins while cells are read row by row, so continuing cells grow the span of the
/// cell that started the merge.
/// </summary>
internal sealed class TableReadMergeContext
{
    /// <summary>
    /// Keyed by grid column index; an entry stays open across rows until a cell in that column
    /// neither restarts nor continues the merge.
    /// </summary>
    private readonly IDictionary<int, TableCell> vMergeStarts = new Dictionary<int, TableCell>();
    private TableCell hMergeStart;
    private int columnIndex;

    /// <summary>
    /// Must be called once per cell, before NextCell, because columnIndex still refers to this
    /// cell's grid column.
    /// </summary>
    public bool IsContinuingMerge(MergeState mergeState, TableCellFormat cellFormat, Func<TableCell> getOrCreateTableCell)
    {
        if (mergeState.HMerge != Merge.Continue)
        {
            /* Vertical merges are only valid if in the same grid column and therefore checked against
               the HMerge status. */
            switch (mergeState.VMerge)
            {
                case Merge.Restart:
                    vMergeStarts[columnIndex] = getOrCreateTableCell();
                    break;

                // A continue with no recorded start in this column is ignored and falls to no
                // case, leaving the map unchanged.
                case Merge.Continue when vMergeStarts.TryGetValue(columnIndex, out var tableCell):
                    tableCell.RowSpan++;

                    // The merged cell takes the bottom border of the lowest continuing cell; left
                    // and right only survive if they match.
                    if (cellFormat is not null)
                        AdjustMergeCellBorders(tableCell.CellFormat.Borders, cellFormat.Borders, SingleBorderType.Bottom, SingleBorderType.Left, SingleBorderType.Right);
                    break;

                default:
                    vMergeStarts.Remove(columnIndex);
                    break;
            }
        }

        // A vertically continuing cell does not touch the horizontal run, so a restart-continue
        // sequence across rows is not broken.
        if (mergeState.VMerge != Merge.Continue)
        {
            switch (mergeState.HMerge)
            {
                case Merge.Restart:
                    hMergeStart = getOrCreateTableCell();
                    break;

                // Each continue widens the origin by one, even if the continuing cell itself spans
                // more grid columns; the GridSpan step below adds those.
                case Merge.Continue when hMergeStart is not null:
                    hMergeStart.ColumnSpan++;

                    if (cellFormat is not null)
                        AdjustMergeCellBorders(hMergeStart.CellFormat.Borders, cellFormat.Borders, SingleBorderType.Right, SingleBorderType.Top, SingleBorderType.Bottom);
                    break;

                default:
                    hMergeStart = null;
                    break;
            }

            /* Only a restart merge can be homogenised, e.g. if there is a grid span 2, and after
               it a grid span 1 and then a restart continue sequence starts because the next cell
               is vertically merged. If the span 1 cell is homogenised too, it would be handled as
               a continue sequence and grow the original span 2 cell to 3 although it wasn't
               intended. */
            if (mergeState.GridSpan > 1)
            {
                // For example, an origin of span 2 followed by a continuing cell with grid span 3
                // ends with span 2 + 1 + 2 = 5.
                if (mergeState.HMerge == Merge.Continue && hMergeStart is not null)
                {
                    hMergeStart.ColumnSpan += mergeState.GridSpan - 1;

                    if (cellFormat is not null)
                        AdjustMergeCellBorders(hMergeStart.CellFormat.Borders, cellFormat.Borders, SingleBorderType.Right, SingleBorderType.Top, SingleBorderType.Bottom);
                }
                else
                    getOrCreateTableCell().ColumnSpan = mergeState.GridSpan;
            }
        }

        /* Return whether table cell is part of a merge to determine whether it should be
           included in default plain text in getter. */
        return mergeState.VMerge == Merge.Continue && vMergeStarts.ContainsKey(columnIndex) ||
            (mergeState.HMerge == Merge.Continue && hMergeStart is not null);
    }

    /// <summary>
    /// Advances by the grid span, not by one, so a cell with grid span 3 moves the index from 0 to
    /// 3. A grid span of 0 counts as 1, as the cell itself keeps a column span of 1.
    /// </summary>
    public void NextCell(MergeState mergeState) => columnIndex += Math.Max(1, mergeState.GridSpan);

    /// <summary>
    /// Vertical starts are kept across rows; only the horizontal run and the column position reset.
    /// </summary>
    public void NextRow()
    {
        hMergeStart = null;
        columnIndex = 0;
    }

    /// <summary>
    /// The opposite side is copied from the absorbed cell because it now forms the outer edge of
    /// the merged area.
    /// </summary>
    private static void AdjustMergeCellBorders(MultipleBorders originBorders, MultipleBorders cellBorders,
        SingleBorderType opposite, SingleBorderType side1, SingleBorderType side2)
    {
        originBorders.SetBorder(opposite, cellBorders.GetBorder(opposite));
        AdjustMergeCellSideBorder(originBorders, cellBorders, side1);
        AdjustMergeCellSideBorder(originBorders, cellBorders, side2);
    }

    /// <summary>
    /// An explicit None on the origin wins; otherwise a differing side becomes None if the absorbed
    /// cell has None, or unset.
    /// </summary>
    private static void AdjustMergeCellSideBorder(MultipleBorders originBorders, MultipleBorders cellBorders,
        SingleBorderType side)
    {
        var cellBorder = originBorders.GetBorder(side);
        var mergedBorder = cellBorders.GetBorder(side);

        if (cellBorder != mergedBorder)
        {
            if (cellBorder.HasValue && cellBorder.Value.Style == BorderStyle.None)
                return;
            if (mergedBorder.HasValue && mergedBorder.Value.Style == BorderStyle.None)
                originBorders.SetBorder(side, mergedBorder);
            else
                originBorders.SetBorder(side, null);
        }
    }
}
