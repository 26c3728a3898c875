/*
 * A table row that derives its edge widths, top and bottom content padding, content height and
 * total height from its cells and its owning table. Cells are not stored: they are read through a
 * callback collection that indexes the table by this row's current index. Each derived value is a
 * CalculatedValue tied to the CacheCalculations flag, and changing that flag invalidates them all.
 * ActualHeight is top padding plus content height plus bottom padding. A cell at the bottom of a
 * vertical merge subtracts the heights of the merged rows above it. The static Create, Delete and
 * IncrementIndex set the table link and index.
 */
using System;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.Linq;
using RalsaLin;
using RalsaLin.Collections;

namespace External.Rendering.DocumentObjectModel.Tables
{
    [DebuggerDisplay("Index = {Index}, ActualHeight = {ActualHeight}, FormattedActualHeight = {FormattedActualHeight}")]
    internal sealed class Row
    {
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
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool cacheCalculations = false;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public Table Table { get; private set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public int Index { get; private set; }

        public ReadOnlyCollection<Cell> Cells { get; private set; }

        public RowFormat Format { get; set; }

        public TableOverrideFormat TableOverrideFormat { get; set; }

        private Row(Table table, int index)
        {
            Table = table;
            Index = index;
            // The count is the table's column count and cell i is Table[Index, i], so after an
            // index change the row sees the cells of its new position.
            Cells = new ReadOnlyCollection<Cell>(new CallbackCollection<Cell>(i => Table[Index, i], () => Table.Columns.Count));
            Format = new RowFormat();
            TableOverrideFormat = new TableOverrideFormat();
            // Each value gets its calculation and a reader of CacheCalculations, so it consults
            // the flag as it is at read time.
            topEdgeWidth = new CalculatedValue<double>(() => CalculateEdgeWidth(Side.Top), () => CacheCalculations);
            bottomEdgeWidth = new CalculatedValue<double>(() => CalculateEdgeWidth(Side.Bottom), () => CacheCalculations);
            topContentPadding = new CalculatedValue<double>(() => CalculateContentPadding(Side.Top), () => CacheCalculations);
            bottomContentPadding = new CalculatedValue<double>(() => CalculateContentPadding(Side.Bottom), () => CacheCalculations);
            contentHeight = new CalculatedValue<double>(CalculateContentHeight, () => CacheCalculations);
            actualHeight = new CalculatedValue<double>(CalculateActualHeight, () => CacheCalculations);
        }

        public bool CacheCalculations
        {
            get { return cacheCalculations; }
            set
            {
                // Invalidation happens only when the flag actually changes, so setting the same
                // value keeps any cached results.
                if (cacheCalculations != value)
                {
                    topEdgeWidth.Invalidate();
                    bottomEdgeWidth.Invalidate();
                    topContentPadding.Invalidate();
                    bottomContentPadding.Invalidate();
                    contentHeight.Invalidate();
                    actualHeight.Invalidate();
                }

                cacheCalculations = value;
            }
        }

        public double TopEdgeWidth { get { return topEdgeWidth.GetValue(); } }

        public double BottomEdgeWidth { get { return bottomEdgeWidth.GetValue(); } }

        public double TopContentPadding { get { return topContentPadding.GetValue(); } }

        public double BottomContentPadding { get { return bottomContentPadding.GetValue(); } }

        public double ContentHeight { get { return contentHeight.GetValue(); } }

        public double ActualHeight { get { return actualHeight.GetValue(); } }

        /// <summary>
        /// Set from outside and kept apart from the computed ActualHeight.
        /// </summary>
        public double FormattedActualHeight { get; set; }

        /// <summary>
        /// Row-level override borders are consulted first, and table borders are used when there
        /// are no overrides or the chosen override border is empty. With collapsed borders an outer
        /// side picks the outer border: Left when isFirstOrLastColumn is true, Right when it is
        /// false, Top for the first row and Bottom for the last. Everything else uses Vertical or
        /// Horizontal, and a null isFirstOrLastColumn always gives Vertical. Diagonals are looked
        /// up by type.
        /// </summary>
        public Border GetOverridableBorder(BorderType borderType, bool? isFirstOrLastColumn)
        {
            var border = new Border();

            TableBorders tableBorders = Table.Format.Borders;
            TableBorders overridableTableBorders = TableOverrideFormat.Borders;

            switch (borderType)
            {
                case BorderType.Left:
                    if (overridableTableBorders != null)
                        border = CollapsedBorders && isFirstOrLastColumn == true ? overridableTableBorders.Left : overridableTableBorders.Vertical;
                    if (border.IsEmpty)
                        border = CollapsedBorders && isFirstOrLastColumn == true ? tableBorders.Left : tableBorders.Vertical;
                    break;
                case BorderType.Right:
                    if (overridableTableBorders != null)
                        border = CollapsedBorders && isFirstOrLastColumn == false ? overridableTableBorders.Right : overridableTableBorders.Vertical;
                    if (border.IsEmpty)
                        border = CollapsedBorders && isFirstOrLastColumn == false ? tableBorders.Right : tableBorders.Vertical;
                    break;
                case BorderType.Top:
                    if (overridableTableBorders != null)
                        border = CollapsedBorders && IsFirst ? overridableTableBorders.Top : overridableTableBorders.Horizontal;
                    if (border.IsEmpty)
                        border = CollapsedBorders && IsFirst ? tableBorders.Top : tableBorders.Horizontal;
                    break;
                case BorderType.Bottom:
                    if (overridableTableBorders != null)
                        border = CollapsedBorders && IsLast ? overridableTableBorders.Bottom : overridableTableBorders.Horizontal;
                    if (border.IsEmpty)
                        border = CollapsedBorders && IsLast ? tableBorders.Bottom : tableBorders.Horizontal;
                    break;
                case BorderType.DiagonalUp:
                case BorderType.DiagonalDown:
                    if (overridableTableBorders != null)
                        border = overridableTableBorders[borderType];
                    if (border.IsEmpty)
                        border = tableBorders[borderType];
                    break;
                default:
                    throw new NotSupportedException();
            }

            return border;
        }

        private double CalculateEdgeWidth(Side side)
        {
            switch (side)
            {
                case Side.Top:
                case Side.Bottom:
                    // The widest edge among the row's cells on that side, with 0 as the seed.
                    return Cells.Max(cell => cell.GetEdge(side).GetWidth(), 0);
                default:
                    throw new NotSupportedException();
            }
        }

        private double CalculateContentPadding(Side side)
        {
            switch (side)
            {
                case Side.Top:
                    {
                        // Collapsed: the larger of the row's top edge width and the largest cell
                        // top border plus padding. Separated: that largest value plus cell
                        // spacing, e.g. border 1, padding 2 and spacing 3 give 6.
                        if (CollapsedBorders)
                            return Math.Max(TopEdgeWidth, Cells.Max(cell => cell.GetBorder(side).GetWidth() + cell.GetPadding(side), 0));
                        return Cells.Max(cell => cell.GetBorder(side).GetWidth() + cell.GetPadding(side), 0) + CellSpacing;
                    }
                case Side.Bottom:
                    {
                        if (CollapsedBorders)
                        {
                            double padding;
                            Cell maxCell;
                            // Collapsed: take the cell with the largest bottom border plus padding
                            // and remove that cell's own border width, leaving its padding. For
                            // example, 1+4=5 beats 3+1=4, giving 5-1=4. When no maximum is found
                            // the result is 0.
                            if (!Cells.TryGetMax(cell => cell.GetBorder(side).GetWidth() + cell.GetPadding(side), 0, out padding, out maxCell))
                                return 0;
                            return padding - maxCell.GetBorder(side).GetWidth();
                        }
                        return Cells.Max(cell => cell.GetBorder(side).GetWidth() + cell.GetPadding(side), 0) + CellSpacing;
                    }
                default:
                    throw new NotSupportedException();
            }
        }

        private double CalculateContentHeight()
        {
            // Exact ignores the cells, AtLeast takes the larger of the fixed height minus padding
            // and the tallest cell, and Auto takes the tallest cell with the table default as the
            // seed.
            switch (Format.Height.Rule)
            {
                case RowHeightRule.Exact:
                    return Format.Height.Value - TopContentPadding - BottomContentPadding;
                case RowHeightRule.AtLeast:
                    return Math.Max(Format.Height.Value - TopContentPadding - BottomContentPadding, Cells.Max(cell => CalculateCellContentHeight(cell), 0));
                case RowHeightRule.Auto:
                    return Cells.Max(cell => CalculateCellContentHeight(cell), Table.DefaultRowContentHeight);
                default:
                    throw new NotSupportedException();
            }
        }

        /// <summary>
        /// Gives 0 for cells covered horizontally, cells that start a vertical merge and fit-text
        /// cells. An unmerged cell gives its content height, or its content width when the text is
        /// not horizontal.
        /// </summary>
        private static double CalculateCellContentHeight(Cell cell)
        {
            if (cell.MergeRight < 0 || cell.MergeDown > 0 || cell.Format.FitText)
                return 0;
            if (cell.MergeDown == 0)
                return cell.Format.TextDirection == TextDirection.Horizontal ? GetCellContentHeight(cell) : cell.Content.Width;
            Cell mergeOrigin = cell.MergeOriginOrSelf;
            // Only the last covered cell of a vertical merge counts: origin MergeDown 2 plus this
            // cell's -2 gives 0, while the middle cell's -1 gives 1 and is skipped.
            if (mergeOrigin.MergeDown + cell.MergeDown != 0)
                return 0;
            if (mergeOrigin.Format.FitText)
                return 0;
            // The origin content minus the rows from the origin's row, MergeDown of them (so not
            // this row). Origin top padding is taken out and this row's is added. Example: content
            // 50, rows 20+15, paddings 2 and 3 give 50-(35-2+3)=14.
            return (mergeOrigin.Format.TextDirection == TextDirection.Horizontal ? GetCellContentHeight(mergeOrigin) : mergeOrigin.Content.Width) - (cell.Table.Rows.GetRange(mergeOrigin.Row.Index, mergeOrigin.MergeDown).Sum(row => row.ActualHeight) - mergeOrigin.Row.TopContentPadding + cell.Row.TopContentPadding);
        }

        private static double GetCellContentHeight(Cell cell)
        {
            // A HideMark cell whose content is empty or a lone empty paragraph takes no height.
            return cell.Format.HideMark && CellContentIsEmptyOrHasEmptyParagraph(cell.Content) ? 0 : cell.Content.Height;
        }

        private static bool CellContentIsEmptyOrHasEmptyParagraph(CellContent content)
        {
            // Content counts as empty when flagged empty, when it has no elements, or when its
            // single element is a paragraph with no elements.
            if (content.IsEmpty || content.Elements.Count == 0)
                return true;

            if (content.Elements.Count == 1)
            {
                var paragraph = content.Elements.First as Paragraph;
                if (paragraph != null)
                    return paragraph.Elements.Count == 0;
            }

            return false;
        }

        private double CalculateActualHeight()
        {
            return TopContentPadding + ContentHeight + BottomContentPadding;
        }

        internal static Row Create(Table table, int index)
        {
            return new Row(table, index);
        }

        /// <summary>
        /// Detaches the row and sets its index to -1.
        /// </summary>
        internal static void Delete(Row row)
        {
            row.Table = null;
            row.Index = -1;
        }

        /// <summary>
        /// Moves the row one position down; the callback cells follow the new index.
        /// </summary>
        internal static void IncrementIndex(Row row)
        {
            row.Index = row.Index + 1;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public bool IsFirst
        {
            get { return Index == 0; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public bool IsLast
        {
            get { return Index == Table.Rows.Count - 1; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public Row Previous
        {
            // Previous and Next are null at the first and last row respectively.
            get { return IsFirst ? null : Table.Rows[Index - 1]; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public Row Next
        {
            get { return IsLast ? null : Table.Rows[Index + 1]; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool CollapsedBorders
        {
            get { return Table.CollapsedBorders; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double CellSpacing
        {
            get { return Table.CellSpacing; }
        }
    }
}
