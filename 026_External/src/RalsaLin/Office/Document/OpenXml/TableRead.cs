/*
 * Rebuilds merged table cells while a table is read. MergeState carries one cell's vertical merge,
 * horizontal merge and grid span. TableReadMergeContext is fed the cells of each row in order.
 * IsContinuingMerge decides whether a cell only continues an earlier merge, widening or extending
 * that merge's first cell instead. NextCell advances the column by the cell's span, and NextRow
 * resets the column at the start of each row. Vertical merge starts are kept per column index
 * across rows, while the horizontal start lasts only until a cell that neither continues it nor
 * merges vertically.
 */
using RalsaLin.Office.Document.Tables;
using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;

namespace RalsaLin.Office.Document.OpenXml
{
    struct MergeState
    {
        private readonly Merge vMerge;
        private readonly Merge hMerge;
        private readonly int gridSpan;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public MergeState(Merge vMerge, Merge hMerge, int gridSpan)
        {
            this.vMerge = vMerge;
            this.hMerge = hMerge;
            this.gridSpan = gridSpan;
        }

        public Merge VMerge
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return this.vMerge; }
        }

        public Merge HMerge
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return this.hMerge; }
        }

        public int GridSpan
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return this.gridSpan; }
        }
    }

    sealed class TableReadMergeContext
    {
        /// <summary>
        /// Maps a starting column index to the cell that opened a vertical merge there. Entries
        /// survive NextRow so later rows can find them.
        /// </summary>
        readonly IDictionary<int, TableCell> vMergeStarts = new Dictionary<int, TableCell>();
        TableCell hMergeStart;
        /// <summary>
        /// Grid column of the cell being read; NextCell advances it and NextRow sets it back to
        /// zero.
        /// </summary>
        int columnIndex;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool IsContinuingMerge(MergeState mergeState, TableCellFormat cellFormat, External.Func<TableCell> getOrCreateTableCell)
        {
            bool isContinuingMerge;

            // A horizontal continuation adds its span to the start cell, with a start span of 0
            // counting as 1, so start span 0 plus a continuing span of 2 gives GridSpan 3. A
            // continuation with no recorded start falls through to the vertical check.
            if (mergeState.HMerge == Merge.Continue && this.hMergeStart != null)
            {
                int span = this.hMergeStart.GridSpan;
                this.hMergeStart.GridSpan = (span == 0 ? 1 : span) + mergeState.GridSpan;
                isContinuingMerge = true;
            }
            else if (mergeState.VMerge == Merge.Continue)
            {
                TableCell vMergeStart;
                this.vMergeStarts.TryGetValue(this.columnIndex, out vMergeStart);
                int span, mergeSpan = mergeState.GridSpan;

                // With no start recorded for this column, a cell from the callback becomes a
                // Restart cell with the current span.
                if (vMergeStart == null)
                {
                    vMergeStart = getOrCreateTableCell();
                    vMergeStart.VerticalCellMerge = VerticalCellMerge.Restart;
                    vMergeStart.GridSpan = mergeSpan = mergeState.GridSpan;
                    this.vMergeStarts[this.columnIndex] = vMergeStart;
                }
                else if ((span = vMergeStart.GridSpan) == 0 || span == (mergeSpan = mergeState.GridSpan))
                {
                    vMergeStart.VerticalCellMerge = VerticalCellMerge.Continue;
                    vMergeStart.GridSpan = mergeSpan;
                }
                else
                {
                    // A span change closes the old start as Restart and puts a new Restart cell,
                    // with the new span, in its place for this column.
                    vMergeStart.VerticalCellMerge = VerticalCellMerge.Restart;
                    vMergeStart = getOrCreateTableCell();
                    vMergeStart.VerticalCellMerge = VerticalCellMerge.Restart;
                    vMergeStart.GridSpan = mergeSpan;
                    this.vMergeStarts[this.columnIndex] = vMergeStart;
                }

                // When the start cell has a bottom border, that border is copied onto this cell's
                // format, and the start's left and right borders fill any side the cell lacks.
                AdjustMergeCellBorders(vMergeStart.CellBorders, cellFormat.CellBorders,
                    SingleBorderType.Bottom, SingleBorderType.Left, SingleBorderType.Right);

                isContinuingMerge = true;
            }
            else
            {
                // Any other cell ends a horizontal run. A Restart opens a new start cell from the
                // callback; anything else clears the start.
                this.hMergeStart = mergeState.HMerge == Merge.Restart ? getOrCreateTableCell() : null;
                isContinuingMerge = false;
            }

            return isContinuingMerge;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void NextCell(MergeState mergeState)
        {
            // The column advances by grid span; a span of 0 counts as 1.
            int span = mergeState.GridSpan;
            this.columnIndex += span == 0 ? 1 : span;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void NextRow()
        {
            this.columnIndex = 0;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void AdjustMergeCellBorders(MultipleBorders originBorders, MultipleBorders cellBorders, SingleBorderType opposite, SingleBorderType side1, SingleBorderType side2)
        {
            var singleBorder = originBorders.Get(opposite);
            if (singleBorder.Line == BorderLineStyle.None)
                return;

            cellBorders.Set(opposite, singleBorder);
            AdjustMergeCellSideBorder(originBorders, cellBorders, side1);
            AdjustMergeCellSideBorder(originBorders, cellBorders, side2);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void AdjustMergeCellSideBorder(MultipleBorders originBorders, MultipleBorders cellBorders, SingleBorderType side)
        {
            // A side border the cell already has is kept; only a missing side is filled, and only
            // from a visible origin border.
            if (cellBorders.Get(side).Line != BorderLineStyle.None)
                return;

            var singleBorder = originBorders.Get(side);
            if (singleBorder.Line == BorderLineStyle.None)
                return;

            cellBorders.Set(side, singleBorder);
        }
    }
}
