using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using External.Drawing;

namespace External.Rendering.DocumentObjectModel.Tables
{
    /// <summary>
    /// Represents a cell in a table.
    /// </summary>
    [DebuggerDisplay("[{Row.Index}, {Column.Index}] ({MergeRight}, {MergeDown}) {Content}")]
    internal sealed class Cell : INeighborEdges
    {
        /// <summary>
        /// This constructor is private; instances come from Create. The CellData carries the merge
        /// and format settings.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private Cell(Row row, Column column, CellData data)
        {
        }

        /// <summary>
        /// Returns the row the cell is in.
        /// </summary>
        public Row Row
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            private set { }
        }
        private Row row;

        /// <summary>
        /// Returns the column the cell is in.
        /// </summary>
        public Column Column
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            private set { }
        }
        private Column column;

        /// <summary>
        /// Gets the number of cells this cell is merged to the right (=0 if not merged).
        /// </summary>
        public int MergeRight
        {
            // This is the count of additional columns covered. A value of 2 means the cell spans 3
            // columns.
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return 0; }
        }

        /// <summary>
        /// Gets the number of cells this cell is merged down (=0 if not merged).
        /// </summary>
        public int MergeDown
        {
            // This is the count of additional rows covered. A value of 1 means the cell spans 2
            // rows.
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return 0; }
        }

        /// <summary>
        /// Is true for those cells that are covered by another cell and are empty.
        /// </summary>
        public bool IsMergeCoverEmpty
        {
            // This is true only for cells hidden under another cell's merge that also have no
            // content of their own.
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return true; }
        }

        /// <summary>
        /// Gets the content of the cell.
        /// </summary>
        public CellContent Content
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { }
        }

        /// <summary>
        /// Gets or sets the CellFormat of the cell.
        /// </summary>
        public CellFormat Format
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { }
        }

        /// <summary>
        /// These are the cells on the given side just outside this cell's merged area. There can be
        /// several when a merge spans rows or columns.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private IEnumerable<Cell> GetOuterMergedCells(Side side)
        {
            return null;
        }

        /// <summary>
        /// Return the neighbor on the specified side.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public Cell GetNeighbor(Side side)
        {
            return null;
        }

        /// <summary>
        /// Gets the padding of the content of this cell on the specified side.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public double GetContentPadding(Side side)
        {
            return 0;
        }

        /// <summary>
        /// Returns the width of the cells render area.
        /// </summary>
        public double RenderWidth
        {
            // This is the width of the area the cell draws into. For a merged origin it spans the
            // covered columns.
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// Returns the height of the cells render area.
        /// </summary>
        public double RenderHeight
        {
            // This is the height of the draw area. For a merged origin it spans the covered rows.
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// Fills the paddings for the various areas of the cell.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void GetRenderPadding(out Padding contentPadding, out Padding borderPadding, out Padding clipPadding, out Padding backgroundPadding)
        {
            contentPadding = new Padding(0);
            borderPadding = new Padding(0);
            clipPadding = new Padding(0);
            backgroundPadding = new Padding(0);
        }

        /// <summary>
        /// Gets the border format of a specific cell border.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public Border GetBorder(BorderType type)
        {
            return null;
        }

        /// <summary>
        /// Gets the border format of a specific cell border.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public Border GetBorder(Side side)
        {
            return null;
        }

        /// <summary>
        /// Gets the CellBorders of this cell.
        /// </summary>
        public CellBorders Edges
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
        }
        /// <summary>
        /// This is a cached set of edges, hidden from the debugger view.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private CellBorders edges;

        /// <summary>
        /// Gets the combined border from the edge of another cell neigboring this one.
        /// </summary>
        /// <param name="neighborSide">The side of this cell where the other cell will be expected.</param>
        /// <param name="edgeSide">The side of the other cell to examine.</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public Border GetNeighborEdge(Side neighborSide, Side edgeSide) { return null; }

        /// <summary>
        /// Gets the border for the specified edge.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public Border GetEdge(Side side)
        {
            return null;
        }

        /// <summary>
        /// Gets the padding for the specified edge.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public double GetPadding(Side side)
        {
            return 0;
        }

        /// <summary>
        /// This merges the cell's own border with the table-level border that applies to it.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static Border CalculateBorder(Border border, Border tableBorder)
        {
            return null;
        }

        /// <summary>
        /// This resolves the shared edge between two adjacent cells into one border, for use when
        /// borders are collapsed.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static Border CalculateEdge(Border previous, Border next)
        {
            return null;
        }

        /// <summary>
        /// This is the only way to build a cell; it ties the cell to its row and column.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Cell Create(Row row, Column column, CellData data)
        {
            return null;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly CellData data;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public bool IsMergeCovered
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return true; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public bool IsMerged
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return true; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public Cell MergeOriginOrSelf
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null; }
        }

        /// <summary>
        /// Specifies wheter this cell is left to the next cell in the next row. This is for applying diagonal borders in cell collapsing.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public bool IsBottomLeft
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return true; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public Table Table
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public bool CollapsedBorders
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return true; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double CellSpacing
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return 0; }
        }
    }
}
