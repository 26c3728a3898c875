/*
 * Computes a table row's geometry on demand from its cells and table settings: edge widths,
 * content paddings, content height and total height. Cells is a live view that reads the table at
 * the row's current Index, so it follows re-indexing. Each derived value sits in a CalculatedValue
 * that also consults CacheCalculations, and changing that flag invalidates all six. ActualHeight
 * is top padding plus content height plus bottom padding. Content height depends on those paddings
 * and, for vertically merged cells, on the heights of earlier rows. Rows are created, detached and
 * re-indexed only through internal static helpers.
 */
namespace External.Rendering.DocumentObjectModel.Tables
{
    using System;
    using System.Collections.ObjectModel;
    using System.Diagnostics;
    using System.Linq;

    using RalsaLin.Office;
    using RalsaLin.Office.Collections;

    using External.Rendering.Internals;
    
    [DebuggerDisplay("Index = {Index}, ActualHeight = {ActualHeight}, FormattedActualHeight = {FormattedActualHeight}")]
    internal sealed class Row
    {
        private Row(Table table, int index)
        {
            this.Table = table;
            this.Index = index;
            // Each cell is read as table[Index, i] at access time, and the count follows the
            // table's column count, so no cell list is stored.
            this.Cells = new ReadOnlyCollection<Cell>(new CallbackCollection<Cell>(i => this.Table[this.Index, i], () => this.Table.Columns.Count));
            this.Format = new RowFormat();
            this.TableOverrideFormat = new TableOverrideFormat();
            // The second delegate reads CacheCalculations at each evaluation, so caching can be
            // switched on or off after construction.
            this.topEdgeWidth = new CalculatedValue<double>(() => this.CalculateEdgeWidth(Side.Top), () => this.CacheCalculations);
            this.bottomEdgeWidth = new CalculatedValue<double>(() => this.CalculateEdgeWidth(Side.Bottom), () => this.CacheCalculations);
            this.topContentPadding = new CalculatedValue<double>(() => this.CalculateContentPadding(Side.Top), () => this.CacheCalculations);
            this.bottomContentPadding = new CalculatedValue<double>(() => this.CalculateContentPadding(Side.Bottom), () => this.CacheCalculations);
            this.contentHeight = new CalculatedValue<double>(this.CalculateContentHeight, () => this.CacheCalculations);
            this.actualHeight = new CalculatedValue<double>(this.CalculateActualHeight, () => this.CacheCalculations);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public Table Table { get; private set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public int Index { get; private set; }

        public ReadOnlyCollection<Cell> Cells { get; private set; }

        public RowFormat Format { get; set; }

        public TableOverrideFormat TableOverrideFormat { get; set; }

        public bool CacheCalculations
        {
            get
            {
                return this.cacheCalculations;
            }

            set
            {
                if (this.cacheCalculations != value)
                {
                    // All values are dropped whenever the flag changes, so nothing computed under
                    // the other mode survives. Setting the same value again keeps them.
                    this.topEdgeWidth.Invalidate();
                    this.bottomEdgeWidth.Invalidate();
                    this.topContentPadding.Invalidate();
                    this.bottomContentPadding.Invalidate();
                    this.contentHeight.Invalidate();
                    this.actualHeight.Invalidate();
                }

                this.cacheCalculations = value;
            }
        }

        public double TopEdgeWidth
        {
            get
            {
                return this.topEdgeWidth.GetValue();
            }
        }

        public double BottomEdgeWidth
        {
            get
            {
                return this.bottomEdgeWidth.GetValue();
            }
        }

        public double TopContentPadding 
        {
            get
            {
                return this.topContentPadding.GetValue();
            }
        }

        public double BottomContentPadding 
        {
            get
            {
                return this.bottomContentPadding.GetValue();
            }
        }

        public double ContentHeight
        {
            get
            {
                return this.contentHeight.GetValue();
            }
        }

        public double ActualHeight 
        {
            get
            {
                return this.actualHeight.GetValue();
            }
        }

        public double FormattedActualHeight { get; set; }
        
        /// <summary>
        /// The row's override borders are tried first. The table's borders are used when the
        /// override is null or gives an empty border, and the result can still be empty. With
        /// collapsed borders, true selects the outer Left border for Left and false selects the
        /// outer Right border for Right; null selects neither. Top and bottom use the outer border
        /// only on the first or last row. With separate borders, the interior Vertical or
        /// Horizontal border is always used, and diagonals are indexed directly.
        /// </summary>
        public Border GetOverridableBorder(BorderType borderType, bool? isFirstOrLastColumn)
        {
            Border result = default(Border);

            TableBorders tb = this.Table.Format.Borders;
            TableBorders ro = this.TableOverrideFormat.Borders;
            switch (borderType)
            {
                case BorderType.Left:
                    if (ro != null)
                    {
                        result = (this.CollapsedBorders && isFirstOrLastColumn == true) ? ro.Left : ro.Vertical;
                    }

                    if (result.IsEmpty)
                    {
                        result = (this.CollapsedBorders && isFirstOrLastColumn == true) ? tb.Left : tb.Vertical;
                    }

                    break;

                case BorderType.Right:
                    if (ro != null)
                    {
                        result = (this.CollapsedBorders && isFirstOrLastColumn == false) ? ro.Right : ro.Vertical;
                    }

                    if (result.IsEmpty)
                    {
                        result = (this.CollapsedBorders && isFirstOrLastColumn == false) ? tb.Right : tb.Vertical;
                    }

                    break;

                case BorderType.Top:
                    if (ro != null)
                    {
                        result = (this.CollapsedBorders && this.IsFirst) ? ro.Top : ro.Horizontal;
                    }

                    if (result.IsEmpty)
                    {
                        result = (this.CollapsedBorders && this.IsFirst) ? tb.Top : tb.Horizontal;
                    }

                    break;

                case BorderType.Bottom:
                    if (ro != null)
                    {
                        result = (this.CollapsedBorders && this.IsLast) ? ro.Bottom : ro.Horizontal;
                    }

                    if (result.IsEmpty)
                    {
                        result = (this.CollapsedBorders && this.IsLast) ? tb.Bottom : tb.Horizontal;
                    }

                    break;

                case BorderType.DiagonalUp:
                case BorderType.DiagonalDown:
                    if (ro != null)
                    {
                        result = ro[borderType];
                    }

                    if (result.IsEmpty)
                    {
                        result = tb[borderType];
                    }

                    break;

                default:
                    throw new NotSupportedException();
            }

            return result;
        }

        private double CalculateEdgeWidth(Side side)
        {
            switch (side)
            {
                case Side.Top:
                case Side.Bottom:
                    // The row's edge on a side is the widest cell edge on that side, with 0 passed
                    // to Max as its second argument.
                    return this.Cells.Max(cell => cell.GetEdge(side).GetWidth(), 0);
                default:
                    throw new NotSupportedException();
            }
        }

        private double CalculateContentPadding(Side side)
        {
            switch (side)
            {
                case Side.Top:
                    // For collapsed borders, top padding is the larger of the shared top edge and
                    // the largest cell border plus padding. For example, an edge of 2 against
                    // border 1 plus padding 3 gives 4. For separate borders, cell spacing is added
                    // to the largest cell border plus padding.
                    return this.CollapsedBorders
                               ? Math.Max(this.TopEdgeWidth, this.Cells.Max(cell => cell.GetBorder(side).GetWidth() + cell.GetPadding(side), 0))
                               : this.Cells.Max(cell => cell.GetBorder(side).GetWidth() + cell.GetPadding(side), 0) + this.CellSpacing;
                case Side.Bottom:
                    if (this.CollapsedBorders)
                    {
                        double max;
                        Cell maxCell;
                        // The cell with the largest border plus padding is chosen, and only its
                        // own border is subtracted. For example, cells with border 1 and padding 2
                        // and with border 0.5 and padding 3 give 3.5 − 0.5 = 3. If TryGetMax finds
                        // nothing, the result is 0.
                        if (!this.Cells.TryGetMax(cell => cell.GetBorder(side).GetWidth() + cell.GetPadding(side), 0, out max, out maxCell))
                        {
                            return 0;
                        }

                        return max - maxCell.GetBorder(side).GetWidth();
                    }

                    return this.Cells.Max(cell => cell.GetBorder(side).GetWidth() + cell.GetPadding(side), 0) + this.CellSpacing;
                default:
                    throw new NotSupportedException();
            }
        }

        private double CalculateContentHeight()
        {
            // Exact ignores content and can go negative if the paddings exceed the height; for
            // example, 20 − 4 − 3 = 13. AtLeast takes the larger of that figure and the tallest
            // cell. Auto takes the tallest cell together with the table's default content height.
            switch (this.Format.Height.Rule)
            {
                case RowHeightRule.Exact:
                    return this.Format.Height.Value - this.TopContentPadding - this.BottomContentPadding;
                case RowHeightRule.AtLeast:
                    return Math.Max(this.Format.Height.Value - this.TopContentPadding - this.BottomContentPadding, this.Cells.Max(cell => CalculateCellContentHeight(cell), 0));
                case RowHeightRule.Auto:
                    return this.Cells.Max(cell => CalculateCellContentHeight(cell), this.Table.DefaultRowContentHeight);
                default:
                    throw new NotSupportedException();
            }
        }

        private static double CalculateCellContentHeight(Cell cell)
        {
            // A cell adds nothing here if it is covered from the left, starts a vertical merge, or
            // fits its text. A merge origin's height is charged to the last row of its span
            // instead.
            if (cell.MergeRight < 0 || cell.MergeDown > 0 || cell.Format.FitText)
            {
                return 0;
            }

            if (cell.MergeDown == 0)
            {
                // Rotated text is measured by its content width, because that extent lies
                // vertically.
                return (cell.Format.TextDirection == TextDirection.LeftRightThenTopBottom) ? GetCellContentHeight(cell) : cell.Content.Width;
            }

            Cell mergeOrigin = cell.MergeOriginOrSelf;
            // Only the covered cell whose negative MergeDown exactly cancels the origin's span,
            // which is the bottom of the merge, contributes.
            if (mergeOrigin.MergeDown + cell.MergeDown != 0)
            {
                return 0;
            }

            if (mergeOrigin.Format.FitText)
            {
                return 0;
            }

            // The bottom row gets whatever the merge still needs. The origin's content height is
            // reduced by the actual heights of the rows from the origin through the row before
            // this one. The origin row's top padding is given back and this row's top padding is
            // charged. For example, content 30 with earlier rows of 10 and 12 and equal paddings
            // leaves 8. Only earlier rows are read, so there is no cycle.
            return ((mergeOrigin.Format.TextDirection == TextDirection.LeftRightThenTopBottom) ? GetCellContentHeight(mergeOrigin) : mergeOrigin.Content.Width) -
                   (cell.Table.Rows.GetRange(mergeOrigin.Row.Index, mergeOrigin.MergeDown).Sum(row => row.ActualHeight) - mergeOrigin.Row.TopContentPadding + cell.Row.TopContentPadding);
        }

        private static double GetCellContentHeight(Cell cell)
        {
            // A hide-mark cell whose content is empty, or holds only an empty paragraph, adds no
            // height.
            return (cell.Format.HideMark && CellContentIsEmptyOrHasEmptyParagraph(cell.Content)) ? 0 : cell.Content.Height;
        }

        private static bool CellContentIsEmptyOrHasEmptyParagraph(CellContent content)
        {
            // Content counts as empty when it is flagged empty, has no elements, or has exactly
            // one element that is a Paragraph with no elements.
            return content.IsEmpty || content.Elements.Count == 0 || (content.Elements.Count == 1 && content.Elements.First is Paragraph && ((Paragraph)content.Elements.First).Elements.Count == 0);
        }

        private double CalculateActualHeight()
        {
            return this.TopContentPadding + this.ContentHeight + this.BottomContentPadding;
        }

        internal static Row Create(Table table, int index)
        {
            return new Row(table, index);
        }

        internal static void Delete(Row row)
        {
            // Clears the table link and sets Index to -1, so members that reach through Table can
            // no longer be used.
            row.Table = null;
            row.Index = -1;
        }

        internal static void IncrementIndex(Row row)
        {
            // Cells, IsFirst, IsLast, Previous and Next all read Index on each access, so they
            // follow this shift.
            row.Index++;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public bool IsFirst
        {
            get
            {
                return this.Index == 0;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public bool IsLast
        {
            get
            {
                return this.Index == this.Table.Rows.Count - 1;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public Row Previous
        {
            get
            {
                // Null at either end of the table rather than an out-of-range index.
                return this.IsFirst ? null : this.Table.Rows[this.Index - 1];
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public Row Next
        {
            get
            {
                return this.IsLast ? null : this.Table.Rows[this.Index + 1];
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool CollapsedBorders
        {
            get
            {
                return this.Table.CollapsedBorders;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double CellSpacing
        {
            get
            {
                return this.Table.CellSpacing;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly CalculatedValue<double> topEdgeWidth;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly CalculatedValue<double> bottomEdgeWidth;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly CalculatedValue<double> topContentPadding;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly CalculatedValue<double> bottomContentPadding;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly CalculatedValue<double> contentHeight;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly CalculatedValue<double> actualHeight;
        /// <summary>
        /// Defaults to false, so every value is recomputed until caching is turned on.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool cacheCalculations;
    }
}
