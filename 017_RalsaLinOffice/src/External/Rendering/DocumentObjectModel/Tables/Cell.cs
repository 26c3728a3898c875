/*
 * Exposes one grid position of a table as a cell that reads its merge offsets, content and format
 * from a CellData record. It also works out the geometry and borders the renderer needs. Merge
 * state is held in two signed offsets. A merge origin holds positive spans to the right and down.
 * Each cell it covers holds offsets of zero or less that point back to the origin, which
 * MergeOriginOrSelf follows. Borders come from the cell's format, with the row as fallback; with
 * collapsed borders, GetEdge picks the stronger of each pair of touching borders, and the padding
 * and size members measure the merged block through GetOuterMergedCells.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Office.Collections;

namespace External.Rendering.DocumentObjectModel.Tables
{
    [DebuggerDisplay("[{Row.Index}, {Column.Index}] ({MergeRight}, {MergeDown}) {Content}")]
    internal sealed class Cell : INeighborEdges
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly CellData data;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private CellBorders edges;

        public Row Row { get; private set; }
        public Column Column { get; private set; }

        private Cell(Row row, Column column, CellData data)
        {
            this.Row = row;
            this.Column = column;
            this.data = data;
        }

        public int MergeRight
        {
            get { return data.MergeRight; }
        }

        public int MergeDown
        {
            get { return data.MergeDown; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public bool IsMergeCovered
        {
            // A negative offset on either axis means another cell is the origin; e.g. the cell one
            // row below an origin with MergeDown 1 holds MergeDown -1 and MergeRight 0.
            get { return MergeRight < 0 || MergeDown < 0; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public bool IsMerged
        {
            // True for origins and covered cells alike; only an unmerged cell has both offsets at
            // zero.
            get { return MergeRight != 0 || MergeDown != 0; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public Cell MergeOriginOrSelf
        {
            get
            {
                if (!IsMergeCovered)
                    return this;
                // Covered cells add their negative offsets to their own position: a cell at (3, 4)
                // with MergeDown -1 and MergeRight -2 resolves to the cell at (2, 2).
                return this.Table[this.Row.Index + MergeDown, this.Column.Index + MergeRight];
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public bool IsBottomLeft
        {
            // Holds for cells in the merge's first column (MergeRight not negative) that lie on
            // its last row. That is an unmerged or right-only cell (MergeDown 0), or a covered
            // cell whose upward offset matches the origin's span, e.g. MergeDown -2 under an
            // origin with MergeDown 2. An origin that spans down returns false.
            get { return MergeRight >= 0 && (MergeDown == 0 || (MergeDown < 0 && MergeOriginOrSelf.MergeDown == -MergeDown)); }
        }

        public bool IsMergeCoverEmpty
        {
            get
            {
                // Walks from the next column through Column.Index + MergeRight, so MergeRight 2 at
                // column 1 checks columns 2 and 3. Each whole column must be empty, not just the
                // covered cells. Zero or negative MergeRight checks nothing and returns true.
                for (int i = Column.Index + 1, until = i + MergeRight; i < until; i++)
                {
                    if (!this.Table.Columns[i].IsEmpty)
                        return false;
                }
                return true;
            }
        }

        public CellContent Content
        {
            get { return data.Content; }
            // Null is replaced by CellContent.Empty so readers can call IsEmpty without a null
            // test.
            set { data.Content = value ?? CellContent.Empty; }
        }

        public CellFormat Format
        {
            get { return data.Format; }
            set
            {
                // CellFormat has no == overload, so this compares references. Any different
                // instance, even an equal one, goes through the table's CacheCellFormat, and what
                // that returns is stored.
                if (Format != value)
                    data.Format = this.Table.CacheCellFormat(value);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public Table Table
        {
            // Resolved through the row on each read; the cell keeps no table reference of its own.
            get { return this.Row.Table; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public bool CollapsedBorders
        {
            get { return this.Table.CollapsedBorders; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double CellSpacing
        {
            get { return this.Table.CellSpacing; }
        }

        /// <summary>
        /// Returns the cells of the merged block that lie along the given side, each of which has
        /// its own border on that side. Covered cells yield nothing, so the block is measured only
        /// from its origin, and an unmerged cell yields itself. Example: an origin at row 1, column
        /// 2 with MergeRight 2 and MergeDown 1 yields, for Right, column 4 in rows 1 and 2, and for
        /// Top, row 1 in columns 2 to 4.
        /// </summary>
        private IEnumerable<Cell> GetOuterMergedCells(Side side)
        {
            if (IsMergeCovered)
                return RalsaLin.Office.Collections.Enumerable.Empty<Cell>();
            if (!IsMerged)
                return RalsaLin.Office.Collections.Enumerable.Single<Cell>(this);
            switch (side)
            {
                case Side.Left:
                    return Column.Cells.GetRange(Row.Index, MergeDown + 1);
                case Side.Right:
                    return this.Table.Columns[Column.Index + MergeRight].Cells.GetRange(Row.Index, MergeDown + 1);
                case Side.Top:
                    return Row.Cells.GetRange(Column.Index, MergeRight + 1);
                case Side.Bottom:
                    return this.Table.Rows[Row.Index + MergeDown].Cells.GetRange(Column.Index, MergeRight + 1);
                default:
                    throw new NotSupportedException();
            }
        }

        /// <summary>
        /// Returns the adjacent grid cell, which may be a covered one, or null at the table's outer
        /// edge.
        /// </summary>
        public Cell GetNeighbor(Side side)
        {
            switch (side)
            {
                case Side.Left:
                    return Column.IsFirst ? null : this.Table[Row.Index, Column.Index - 1];
                case Side.Right:
                    return Column.IsLast ? null : this.Table[Row.Index, Column.Index + 1];
                case Side.Top:
                    return Row.IsFirst ? null : this.Table[Row.Index - 1, Column.Index];
                case Side.Bottom:
                    return Row.IsLast ? null : this.Table[Row.Index + 1, Column.Index];
                default:
                    throw new NotSupportedException();
            }
        }

        /// <summary>
        /// Only horizontal sides are accepted; top and bottom content padding come from the row in
        /// GetRenderPadding.
        /// </summary>
        public double GetContentPadding(Side side)
        {
            switch (side)
            {
                case Side.Left:
                case Side.Right:
                    // A collapsed border is shared with the neighbor, so only half of the widest
                    // edge along the block's side counts, and padding may absorb it: edges 2 and 4
                    // with padding 1.5 give max(2, 1.5) = 2. Separate borders add up instead:
                    // border 1, padding 3 and spacing 2 give 6.
                    if (CollapsedBorders)
                        return Math.Max(GetOuterMergedCells(side).Max(cell => cell.GetEdge(side).GetWidth() / 2, 0), GetPadding(side));
                    else
                        return GetOuterMergedCells(side).Max(cell => cell.GetBorder(side).GetWidth(), 0) + GetPadding(side) + CellSpacing;
                default:
                    throw new NotSupportedException();
            }
        }

        public double RenderWidth
        {
            get
            {
                // Sums the widths of the columns the merge spans along its top row; a covered cell
                // gets an empty sequence and so a width of 0.
                return GetOuterMergedCells(Side.Top).Sum(c => c.Column.ActualWidth);
            }
        }

        public double RenderHeight
        {
            get
            {
                // Sums the heights of the rows the merge spans down its left column; covered cells
                // get 0.
                return GetOuterMergedCells(Side.Left).Sum(c => c.Row.ActualHeight);
            }
        }

        /// <summary>
        /// Computes four insets from the cell's rendered rectangle: where the content starts, where
        /// the border is drawn, the clip area and the background area. Only the clip and background
        /// insets swap the left and right edges when rightToLeft is set; the content padding always
        /// uses the cell's own left and right.
        /// </summary>
        public void GetRenderPadding(
            out RalsaLin.Office.Drawing.Thickness contentPadding,
            out RalsaLin.Office.Drawing.Thickness borderPadding,
            out RalsaLin.Office.Drawing.Thickness clipPadding,
            out RalsaLin.Office.Drawing.Thickness backgroundPadding,
            bool rightToLeft)
        {
            // The bottom inset comes from the last row of the merge, with the index clamped to the
            // table's last row.
            contentPadding = new RalsaLin.Office.Drawing.Thickness(GetContentPadding(Side.Left), Row.TopContentPadding, GetContentPadding(Side.Right), this.Table.Rows[Math.Min(Row.Index + MergeDown, this.Table.Rows.Count - 1)].BottomContentPadding);
            if (CollapsedBorders)
            {
                // With collapsed borders the border sits on the content inset. Clip extends
                // outward by half the widest vertical edge and by the full widest top edge, while
                // background extends only by the narrowest, so it covers less than clip when the
                // edges along a side differ. The bottom inset is left unchanged in both.
                borderPadding = contentPadding;
                clipPadding = new RalsaLin.Office.Drawing.Thickness(
                    borderPadding.Left - GetOuterMergedCells(FlipSideForRightToLeft(Side.Left, rightToLeft)).Max(c => c.GetEdge(FlipSideForRightToLeft(Side.Left, rightToLeft)).GetWidth() / 2, 0),
                    borderPadding.Top - GetOuterMergedCells(Side.Top).Max(c => c.GetEdge(Side.Top).GetWidth(), 0),
                    borderPadding.Right - GetOuterMergedCells(FlipSideForRightToLeft(Side.Right, rightToLeft)).Max(c => c.GetEdge(FlipSideForRightToLeft(Side.Right, rightToLeft)).GetWidth() / 2, 0),
                    borderPadding.Bottom);
                backgroundPadding = new RalsaLin.Office.Drawing.Thickness(
                    borderPadding.Left - GetOuterMergedCells(FlipSideForRightToLeft(Side.Left, rightToLeft)).Min(c => c.GetEdge(FlipSideForRightToLeft(Side.Left, rightToLeft)).GetWidth() / 2, 0),
                    borderPadding.Top - GetOuterMergedCells(Side.Top).Min(c => c.GetEdge(Side.Top).GetWidth(), 0),
                    borderPadding.Right - GetOuterMergedCells(FlipSideForRightToLeft(Side.Right, rightToLeft)).Min(c => c.GetEdge(FlipSideForRightToLeft(Side.Right, rightToLeft)).GetWidth() / 2, 0),
                    borderPadding.Bottom);
            }
            else
            {
                // Left and right take the cell spacing back off, leaving border width plus
                // padding; top and bottom use this cell's own padding and border rather than the
                // merged block's.
                borderPadding = new RalsaLin.Office.Drawing.Thickness(
                    contentPadding.Left - CellSpacing,
                    GetPadding(Side.Top) + GetBorder(Side.Top).GetWidth(),
                    contentPadding.Right - CellSpacing,
                    GetPadding(Side.Bottom) + GetBorder(Side.Bottom).GetWidth());
                // Clip and background start outside the cell's own borders, e.g. a left inset of 4
                // with a 1-wide border gives 3.
                clipPadding = new RalsaLin.Office.Drawing.Thickness(
                    borderPadding.Left - GetBorder(FlipSideForRightToLeft(Side.Left, rightToLeft)).GetWidth(),
                    borderPadding.Top - GetBorder(Side.Top).GetWidth(),
                    borderPadding.Right - GetBorder(FlipSideForRightToLeft(Side.Right, rightToLeft)).GetWidth(),
                    borderPadding.Bottom - GetBorder(Side.Bottom).GetWidth());
                backgroundPadding = clipPadding;
            }
        }

        /// <summary>
        /// Swaps Left and Right when rightToLeft is true; Top and Bottom pass through.
        /// </summary>
        private Side FlipSideForRightToLeft(Side side, bool rightToLeft)
        {
            switch (side)
            {
                case Side.Left:
                    return rightToLeft ? Side.Right : Side.Left;
                case Side.Right:
                    return rightToLeft ? Side.Left : Side.Right;
                default:
                    return side;
            }
        }

        /// <summary>
        /// A non-empty border in the cell's format wins; otherwise the row's overridable border is
        /// used. The left lookup passes true for the column at the row's GridBefore index. The
        /// right lookup passes false for the column at Columns.Count - 1 - GridAfter (column 3 of 5
        /// when GridAfter is 1). Every other case passes null.
        /// </summary>
        public Border GetBorder(BorderType type)
        {
            switch (type)
            {
                case BorderType.Left:
                    return CalculateBorder(Format.GetBorder(type), this.Row.GetOverridableBorder(type, Column.Index == this.Row.Format.GridBefore ? true : new bool?()));
                case BorderType.Right:
                    return CalculateBorder(Format.GetBorder(type), this.Row.GetOverridableBorder(type, Column.Index == this.Table.Columns.Count - 1 - this.Row.Format.GridAfter ? false : new bool?()));
                case BorderType.Top:
                case BorderType.Bottom:
                case BorderType.DiagonalDown:
                case BorderType.DiagonalUp:
                    return CalculateBorder(Format.GetBorder(type), this.Row.GetOverridableBorder(type, null));
                default:
                    throw new NotSupportedException();
            }
        }

        public Border GetBorder(Side side)
        {
            return GetBorder(Borders.FromSide(side));
        }

        public CellBorders Edges
        {
            get
            {
                // Built on first read and reused afterwards; nothing in this class clears it, so
                // later format changes are not reflected in the cached object.
                if (edges == null)
                {
                    edges = new CellBorders
                    {
                        Left = GetEdge(Side.Left),
                        Right = GetEdge(Side.Right),
                        Top = GetEdge(Side.Top),
                        Bottom = GetEdge(Side.Bottom),
                        DiagonalDown = GetBorder(BorderType.DiagonalDown),
                        DiagonalUp = GetBorder(BorderType.DiagonalUp)
                    };
                }
                return edges;
            }
        }

        /// <summary>
        /// Without collapsed borders each cell keeps its own border. With them, an edge is shared
        /// by the cells on both sides. Each pair calls CalculateEdge with the left or upper cell's
        /// border first, so both cells resolve the same winner. Edges inside a merged block return
        /// Border.None.
        /// </summary>
        public Border GetEdge(Side side)
        {
            if (!CollapsedBorders)
                return GetBorder(side);

            switch (side)
            {
                case Side.Left:
                    // A negative MergeRight means a cell of the same merge lies to the left, so
                    // there is no edge here.
                    if (MergeRight < 0)
                        return Border.None;
                    // The neighbor's plain border is used, not its edge, so this does not recurse;
                    // the first column compares against Border.Empty.
                    return CalculateEdge(Column.IsFirst ? Border.Empty : this.Table[Row.Index, Column.Index - 1].GetBorder(Side.Right), GetBorder(side));
                case Side.Right:
                    // Only the merge's last column draws a right edge. An unmerged cell passes
                    // with 0 == -0. An origin with MergeRight 2 fails, since 2 != -2, and gets
                    // None. Its covered cell with MergeRight -2 passes.
                    if (MergeOriginOrSelf.MergeRight != -MergeRight)
                        return Border.None;
                    return CalculateEdge(GetBorder(side), Column.IsLast ? Border.Empty : this.Table[Row.Index, Column.Index + 1].GetBorder(Side.Left));
                case Side.Top:
                    if (MergeDown < 0)
                        return Border.None;
                    return CalculateEdge(Row.IsFirst ? Border.Empty : this.Table[Row.Index - 1, Column.Index].GetBorder(Side.Bottom), GetBorder(side));
                case Side.Bottom:
                    // The same test downward: only cells on the merge's last row get a bottom
                    // edge.
                    if (MergeOriginOrSelf.MergeDown != -MergeDown)
                        return Border.None;
                    return CalculateEdge(GetBorder(side), Row.IsLast ? Border.Empty : this.Table[Row.Index + 1, Column.Index].GetBorder(Side.Top));
                default:
                    throw new NotSupportedException();
            }
        }

        /// <summary>
        /// The cell's own padding replaces the table default only when it is set; either one is
        /// indexed by side.
        /// </summary>
        public double GetPadding(Side side)
        {
            Padding? padding = Format.Padding;
            return (padding.HasValue ? padding.GetValueOrDefault() : this.Table.Format.CellPadding)[side];
        }

        /// <summary>
        /// An empty cell border falls through to the row's border.
        /// </summary>
        private static Border CalculateBorder(Border border, Border tableBorder)
        {
            if (!border.IsEmpty)
                return border;
            return tableBorder;
        }

        /// <summary>
        /// Returns the larger border by CompareTo; on a tie the first argument wins.
        /// </summary>
        private static Border CalculateEdge(Border previous, Border next)
        {
            if (previous.CompareTo(next) < 0)
                return next;
            return previous;
        }

        internal static Cell Create(Row row, Column column, CellData data)
        {
            return new Cell(row, column, data);
        }

        /// <summary>
        /// Reads the neighbor's resolved edge on edgeSide, or Border.Empty past the table's edge.
        /// </summary>
        public Border GetNeighborEdge(Side neighborSide, Side edgeSide)
        {
            Cell neighbor = GetNeighbor(neighborSide);
            if (neighbor != null)
                return neighbor.GetEdge(edgeSide);
            return Border.Empty;
        }
    }
}
