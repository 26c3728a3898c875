/*
 * Represents one grid position of a table as a view over a CellData record. It adds the row and
 * column the cell sits in and resolves borders, edges, padding and sizes from the cell's format,
 * the row and the table. Merges are stored as counts. An origin cell holds positive
 * MergeRight/MergeDown spans, and each covered cell holds negative offsets back to its origin,
 * which MergeOriginOrSelf and the edge logic rely on. GetOuterMergedCells turns a merge area into
 * the cells along one of its sides, and the padding, render-size and edge members aggregate over
 * that set. With collapsed borders each shared line between neighbors is settled by CalculateEdge;
 * otherwise each cell keeps its own border plus the table's cell spacing.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using External.Rendering.DocumentObjectModel;
using External.Rendering.DocumentObjectModel.Environments;
using External.Rendering.DocumentObjectModel.Formatting;
using External.Rendering.DocumentObjectModel.Internal;
using RalsaLin.Collections;

namespace External.Rendering.DocumentObjectModel.Tables
{
    using System.Diagnostics;
    using RalsaLin.Drawing;

    /// <summary>
    /// Each instance is made through Create and bound to one row and one column; its grid
    /// coordinates are always read from Row.Index and Column.Index.
    /// </summary>
    [DebuggerDisplay("[{Row.Index}, {Column.Index}] ({MergeRight}, {MergeDown}) {Content}")]
    internal sealed class Cell : INeighborEdges
    {
        /// <summary>
        /// Gets the containing row of this cell.
        /// </summary>
        public Row Row { get; private set; }

        /// <summary>
        /// Gets the containing column of this cell.
        /// </summary>
        public Column Column { get; private set; }

        #region Data

        /// <summary>
        /// The record is held by reference and handed out unchanged by GetData, so merge counts,
        /// content and format changed through it are seen by this cell at once.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly CellData data;

        /// <summary>
        /// Gets whether this cell is merged to left or top, i.e. merged to another cell.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public bool IsMergeCovered { get { return MergeRight < 0 || MergeDown < 0; } }

        /// <summary>
        /// Gets whether this cell is merged, either to right or to botton. Merge covered cells are not the merged cell.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public bool IsMerged { get { return MergeRight != 0 || MergeDown != 0; } }

        /// <summary>
        /// Gets the cell overlay count to right. For cells with MergeRight &lt; 0, the value is the origin of the merge.
        /// </summary>
        public int MergeRight { get { return data.MergeRight; } }

        /// <summary>
        /// Gets the cell overlay count to bottom.
        /// </summary>
        public int MergeDown { get { return data.MergeDown; } }

        /// <summary>
        /// A covered cell adds its negative offsets to its own coordinates: a cell at row 3, column
        /// 4 with MergeDown -2 and MergeRight -1 resolves to the origin at row 1, column 3. Origins
        /// and unmerged cells return themselves.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public Cell MergeOriginOrSelf { get { return IsMergeCovered ? Table[Row.Index + MergeDown, Column.Index + MergeRight] : this; } }

        /// <summary>
        /// Gets whether this cell lies in the left column and the bottom row of its merge area.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public bool IsBottomLeft { get { return MergeRight >= 0 && (MergeDown == 0 || MergeDown < 0 && MergeOriginOrSelf.MergeDown == -MergeDown); } }

        /// <summary>
        /// Gets the containing table of this cell.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public Table Table { get { return Row.Table; } }

        /// <summary>
        /// Gets whether all columns covered by the right merge of this cell are empty.
        /// </summary>
        /// <returns>True when MergeCovered or Empty for all cells of these columns.</returns>
        public bool IsMergeCoverEmpty
        {
            // Checks columns Column.Index + 1 through Column.Index + MergeRight; in column 1 with
            // MergeRight 2 that is columns 2 and 3. A zero or negative MergeRight skips the loop
            // and yields true. Each check uses Column.IsEmpty, which covers the whole column, not
            // just the rows this merge spans.
            get {
                int i = this.Column.Index + 1;

                for(int end = i + MergeRight; i < end; i++)
                {
                    if(!Table.Columns[i].IsEmpty)
                        return false;
                }

                return true;
            }
        }

        /// <summary>
        /// Gets or sets the content of this cell.
        /// </summary>
        public CellContent Content
        {
            get { return data.Content; }
            // Null assigned here is stored as CellContent.Empty.
            set { data.Content = value ?? CellContent.Empty; }
        }

        /// <summary>
        /// Gets or sets the format of this cell.
        /// </summary>
        public CellFormat Format
        {
            get { return data.Format; }
            set
            {
                // The reference check skips the table's CacheCellFormat when the same instance is
                // assigned again. Because the CellFormat Set methods return the same instance when
                // nothing changes, an unchanged format skips it too. The stored value is whatever
                // CacheCellFormat returns.
                if (!ReferenceEquals(Format, value))
                    data.Format = Table.CacheCellFormat(value);
            }
        }

        #endregion

        private Cell(Row row, Column column, CellData data)
        {
            this.Row = row;
            this.Column = column;
            this.data = data;
        }

        /// <summary>
        /// Yields the cells along one outer side of this cell's merge area: none for a covered
        /// cell, only itself for an unmerged cell. For an origin at row 1, column 2 with MergeRight
        /// 1 and MergeDown 2, Left gives column 2 rows 1 to 3 and Right gives column 3 rows 1 to 3.
        /// Top gives row 1 columns 2 to 3, and Bottom gives row 3 columns 2 to 3.
        /// </summary>
        private IEnumerable<Cell> GetOuterMergedCells(Side side)
        {
            if (IsMergeCovered)
                return RalsaLin.Collections.Enumerable.Empty<Cell>();

            if (!IsMerged)
                return RalsaLin.Collections.Enumerable.Single(this);

            switch (side)
            {
                case Side.Left:
                    return Column.Cells.GetRange(Row.Index, MergeDown + 1);
                case Side.Right:
                    return Table.Columns[Column.Index + MergeRight].Cells.GetRange(Row.Index, MergeDown + 1);
                case Side.Top:
                    return Row.Cells.GetRange(Column.Index, MergeRight + 1);
                case Side.Bottom:
                    return Table.Rows[Row.Index + MergeDown].Cells.GetRange(Column.Index, MergeRight + 1);
                default:
                    throw new NotSupportedException();
            }
        }

        /// <summary>
        /// Gets the neighbor cell for a side.
        /// </summary>
        public Cell GetNeighbor(Side side)
        {
            // Looks only at the adjacent grid position and ignores merges, so the result may be a
            // covered cell; null means this cell lies on that edge of the table.
            switch (side)
            {
                case Side.Left:
                    return !Column.IsFirst ? Table[Row.Index, Column.Index - 1] : null;
                case Side.Right:
                    return !Column.IsLast ? Table[Row.Index, Column.Index + 1] : null;
                case Side.Top:
                    return !Row.IsFirst ? Table[Row.Index - 1, Column.Index] : null;
                case Side.Bottom:
                    return !Row.IsLast ? Table[Row.Index + 1, Column.Index] : null;
                default:
                    throw new NotSupportedException();
            }
        }

        /// <summary>
        /// Gets the absolute padding for a side.
        /// </summary>
        public double GetContentPadding(Side side)
        {
            // Only horizontal sides are handled; top and bottom come from the row in
            // GetRenderPadding. With collapsed borders the result is the larger of half the widest
            // edge on that side and the cell padding: edges of width 2 and 1 with padding 0.5 give
            // max(1, 0.5) = 1. With separate borders, the widest border, the padding and the cell
            // spacing add: 1 + 0.5 + 2 = 3.5. Taking the widest over all outer merged cells keeps
            // a merged cell clear of every border along that side.
            switch (side)
            {
                case Side.Left:
                case Side.Right:
                    return CollapsedBorders
                               ? Math.Max(
                                   GetOuterMergedCells(side).Max(cell => cell.GetEdge(side).GetWidth() / 2.0d, 0d), GetPadding(side))
                               : GetOuterMergedCells(side).Max(cell => cell.GetBorder(side).GetWidth(), 0d) + GetPadding(side) +
                                 CellSpacing;
                default:
                    throw new NotSupportedException();
            }
        }

        /// <summary>
        /// Sums the actual widths of the columns along the top of the merge area; a covered cell
        /// has no outer cells and so sums to 0.
        /// </summary>
        public double RenderWidth { get { return GetOuterMergedCells(Side.Top).Sum(c => c.Column.ActualWidth); } }

        /// <summary>
        /// Sums the actual heights of the rows down the left of the merge area, so a merged cell
        /// spans all its rows and a covered cell gets 0.
        /// </summary>
        public double RenderHeight { get { return GetOuterMergedCells(Side.Left).Sum(c => c.Row.ActualHeight); } }

        public void GetRenderPadding(out Thickness contentPadding, out Thickness borderPadding, out Thickness clipPadding, out Thickness backgroundPadding, bool rightToLeft)
        {
            // Bottom padding comes from the last row the merge spans, and Math.Min keeps that row
            // index inside the table.
            contentPadding = new Thickness(GetContentPadding(Side.Left), Row.TopContentPadding, GetContentPadding(Side.Right), Table.Rows[Math.Min(Row.Index + MergeDown, Table.Rows.Count - 1)].BottomContentPadding);

            if (CollapsedBorders)
            {
                borderPadding = contentPadding;
                // In collapsed mode the border box equals the content box. The clip inset
                // subtracts the widest half-edge on each horizontal side and the widest full top
                // edge, while the background inset subtracts the narrowest, so the clip inset is
                // never larger than the background inset. With rightToLeft set, the left inset is
                // reduced by the edges of the cell's right side and the reverse, and the bottom is
                // left as is.
                clipPadding = new Thickness(
                    borderPadding.Left - GetOuterMergedCells(FlipSideForRightToLeft(Side.Left, rightToLeft)).Max(c => c.GetEdge(FlipSideForRightToLeft(Side.Left, rightToLeft)).GetWidth() / 2.0d, 0d),
                    borderPadding.Top - GetOuterMergedCells(Side.Top).Max(c => c.GetEdge(Side.Top).GetWidth(), 0d),
                    borderPadding.Right - GetOuterMergedCells(FlipSideForRightToLeft(Side.Right, rightToLeft)).Max(c => c.GetEdge(FlipSideForRightToLeft(Side.Right, rightToLeft)).GetWidth() / 2.0d, 0d),
                    borderPadding.Bottom);
                backgroundPadding = new Thickness(
                    borderPadding.Left - GetOuterMergedCells(FlipSideForRightToLeft(Side.Left, rightToLeft)).Min(c => c.GetEdge(FlipSideForRightToLeft(Side.Left, rightToLeft)).GetWidth() / 2.0d, 0d),
                    borderPadding.Top - GetOuterMergedCells(Side.Top).Min(c => c.GetEdge(Side.Top).GetWidth(), 0d),
                    borderPadding.Right - GetOuterMergedCells(FlipSideForRightToLeft(Side.Right, rightToLeft)).Min(c => c.GetEdge(FlipSideForRightToLeft(Side.Right, rightToLeft)).GetWidth() / 2.0d, 0d),
                    borderPadding.Bottom);
            }
            else
            {
                // With separate borders, the border box sits inside the cell spacing, and its top
                // and bottom are the padding plus the cell's own border width. The clip inset then
                // removes the border width on every side: content left 3.5, spacing 2 and border 1
                // give border 1.5 and clip 0.5. The background reuses the clip inset.
                borderPadding = new Thickness(contentPadding.Left - CellSpacing, GetPadding(Side.Top) + GetBorder(Side.Top).GetWidth(), contentPadding.Right - CellSpacing, GetPadding(Side.Bottom) + GetBorder(Side.Bottom).GetWidth());
                clipPadding = new Thickness(borderPadding.Left - GetBorder(FlipSideForRightToLeft(Side.Left, rightToLeft)).GetWidth(), borderPadding.Top - GetBorder(Side.Top).GetWidth(), borderPadding.Right - GetBorder(FlipSideForRightToLeft(Side.Right, rightToLeft)).GetWidth(), borderPadding.Bottom - GetBorder(Side.Bottom).GetWidth());
                backgroundPadding = clipPadding;
            }
        }

        /// <summary>
        /// Swaps Left and Right when rightToLeft is true; every other side passes through
        /// unchanged.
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
        /// Gets the border for a type. Open ends of the border are resolved to the table border.
        /// </summary>
        public Border GetBorder(BorderType type)
        {
            // The cell's own border wins unless it is empty, in which case the row supplies one
            // through GetOverridableBorder. For Left the extra argument is true only in the column
            // equal to Row.Format.GridBefore, and for Right it is false only in column
            // Columns.Count - 1 - GridAfter; elsewhere it is null. With 5 columns and GridAfter 1,
            // the Right flag is set in column 3.
            switch (type)
            {
                case BorderType.Left:
                    {
                        return CalculateBorder(Format.GetBorder(type), Row.GetOverridableBorder(type, Column.Index == Row.Format.GridBefore ? true : (bool?)null));
                    }
                case BorderType.Right:
                    {
                        return CalculateBorder(Format.GetBorder(type), Row.GetOverridableBorder(type, Column.Index == Table.Columns.Count - 1 - Row.Format.GridAfter ? false : (bool?)null));
                    }
                case BorderType.Top:
                case BorderType.Bottom:
                case BorderType.DiagonalUp:
                case BorderType.DiagonalDown:
                    {
                        return CalculateBorder(Format.GetBorder(type), Row.GetOverridableBorder(type, null));
                    }
                default:
                    throw(new NotSupportedException());
            }
        }

        /// <summary>
        /// Gets the border for a side.
        /// </summary>
        public Border GetBorder(Side side)
        {
            return GetBorder(Borders.FromSide(side));
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private CellBorders edges;

        /// <summary>
        /// Gets all calculated border edges of this cell.
        /// </summary>
        public CellBorders Edges
        {
            // Built on the first read from GetEdge for the four sides and GetBorder for the
            // diagonals; the same instance is returned on every later read.
            get
            {
                if (edges == null)
                {
                    edges = new CellBorders()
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
        /// Gets the border for a side with collapsing rule.
        /// </summary>
        public Border GetEdge(Side side)
        {
            // Separate borders need no resolution between neighbors, so the cell's own border is
            // its edge.
            if (!CollapsedBorders)
                return GetBorder(side);

            // Lines inside a merge area resolve to Border.None. Left and Top are suppressed on
            // cells covered from that direction, while Right and Bottom are kept only where the
            // cell's negative offset equals the origin's span. An origin with MergeRight 2
            // therefore has no right edge, but its covered cell two columns on, with MergeRight
            // -2, has one. An unmerged cell passes because 0 equals -0.
            switch (side)
            {
                case Side.Left:
                    return MergeRight < 0 ?
                        Border.None :
                        CalculateEdge(Column.IsFirst ? Border.Empty : Table[Row.Index, Column.Index - 1].GetBorder(Side.Right), GetBorder(side));
                case Side.Right:
                    return MergeOriginOrSelf.MergeRight != -MergeRight ?
                        Border.None :
                        CalculateEdge(GetBorder(side), Column.IsLast ? Border.Empty : Table[Row.Index, Column.Index + 1].GetBorder(Side.Left));
                case Side.Top:
                    return MergeDown < 0 ?
                            Border.None :
                            CalculateEdge(Row.IsFirst ? Border.Empty : Table[Row.Index - 1, Column.Index].GetBorder(Side.Bottom), GetBorder(side));
                case Side.Bottom:
                    return MergeOriginOrSelf.MergeDown != -MergeDown ?
                            Border.None :
                            CalculateEdge(GetBorder(side), Row.IsLast ? Border.Empty : Table[Row.Index + 1, Column.Index].GetBorder(Side.Top));
                default:
                    throw new NotSupportedException();
            }
        }

        /// <summary>
        /// Gets the absolute padding for a side.
        /// </summary>
        public double GetPadding(Side side)
        {
            // A null cell padding falls back to the table's CellPadding, and the resulting Padding
            // is indexed by side.
            return Format.Padding.GetValueOrDefault(Table.Format.CellPadding)[side];
        }

        private static Border CalculateBorder(Border border, Border tableBorder)
        {
            // An empty cell border counts as unset, so the row-level border applies.
            return border.IsEmpty ? tableBorder : border;
        }

        /// <summary>
        /// Picks the stronger border by Border.CompareTo, and on a tie the earlier one wins.
        /// Callers always pass the left or upper cell's border first, so both cells sharing a line
        /// resolve it to the same border.
        /// </summary>
        private static Border CalculateEdge(Border previous, Border next)
        {
            return previous.CompareTo(next) >= 0 ? previous : next;
        }

        internal static Cell Create(Row row, Column column, CellData data)
        {
            return new Cell(row, column, data);
        }

        /// <summary>
        /// The data behind the cell, for the table that keeps the merges in it.
        /// </summary>
        internal static CellData GetData(Cell cell)
        {
            // Returns the record itself, so changes made through it show through this cell.
            return cell.data;
        }

        #region cell spacing properties

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double CellSpacing { get { return Table.CellSpacing; } }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public bool CollapsedBorders { get { return Table.CollapsedBorders; } }

        #endregion

        /// <summary>
        /// Gives the neighbor's resolved edge on edgeSide, or Border.Empty where GetNeighbor finds
        /// no cell at the table boundary; merges are not followed.
        /// </summary>
        public Border GetNeighborEdge(Side neighborSide, Side edgeSide)
        {
            var neighbor = GetNeighbor(neighborSide);
            return neighbor != null ? neighbor.GetEdge(edgeSide) : Border.Empty;
        }

    }
}
