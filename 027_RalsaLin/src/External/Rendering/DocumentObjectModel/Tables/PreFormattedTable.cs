/*
 * A table that holds its resolved layout settings: a format that is never null, a default row
 * content height set from outside, and a flag for breaking non-breakable rows that is worked out
 * on first use. It keeps one shared instance for each set of equal cell formats. It computes the
 * table's outer padding from its own borders and cell spacing or, with collapsed borders, from the
 * edges of its first and last cells. Rendering goes to a TableRenderer, and the generic elements
 * list is refused.
 */
using External.Rendering.Tables;
using RalsaLin;
using RalsaLin.Collections;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using External.Rendering;

namespace External.Rendering.DocumentObjectModel.Tables
{
    internal sealed class PreFormattedTable : Table, IDocumentElementsContainer
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private TableFormat format;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double defaultRowContentHeight;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Defined<bool> breakNonBreakableRowsThatShouldBePlacedInArea;

        public ParagraphFormat DefaultParagraphFormat { get; set; }

        public Action<double[]> WidthSetter { get; set; }

        public Action<double[]> HeightSetter { get; set; }

        public PreFormattedTable()
        {
            format = new TableFormat();
        }

        public override TableFormat Format
        {
            get { return format; }
            // Null is replaced by a fresh default format, so readers of Format never get null.
            set { format = value ?? new TableFormat(); }
        }

        /// <summary>
        /// Stays 0 until SetDefaultRowContentHeight is called; Row passes it as the seed when
        /// taking the tallest cell of an Auto-height row.
        /// </summary>
        public override double DefaultRowContentHeight
        {
            get { return defaultRowContentHeight; }
        }

        public bool BreakNonBreakableRowsThatShouldBePlacedInArea
        {
            get
            {
                // Resolved once from the ancestor Document's compatibility mode and true only when
                // that mode equals 15; later changes to the mode are not picked up.
                if (!breakNonBreakableRowsThatShouldBePlacedInArea.IsDefined)
                    breakNonBreakableRowsThatShouldBePlacedInArea = GetAncestor<Document>().CompatibilityMode == 15;

                return breakNonBreakableRowsThatShouldBePlacedInArea;
            }
        }

        /// <summary>
        /// Maps each cell format to the first equal instance that was stored, so lookups depend on
        /// CellFormat equality.
        /// </summary>
        private readonly IDictionary<CellFormat, CellFormat> cellFormatCache = new Dictionary<CellFormat, CellFormat>();

        /// <summary>
        /// Null becomes CellFormat.Empty and formats already marked as cached come back unchanged.
        /// Otherwise an equal stored instance is returned, or this one is stored and marked.
        /// Example: with equal but distinct formats A then B, A is stored and marked, and the call
        /// with B returns A.
        /// </summary>
        public override CellFormat CacheCellFormat(CellFormat cellFormat)
        {
            cellFormat = cellFormat ?? CellFormat.Empty;
            if (cellFormat.IsCached)
                return cellFormat;

            CellFormat cachedCellFormat;
            if (cellFormatCache.TryGetValue(cellFormat, out cachedCellFormat))
                return cachedCellFormat;

            cellFormatCache.Add(cellFormat, cellFormat);
            CellFormat.SetCached(cellFormat);
            return cellFormat;
        }

        /// <summary>
        /// With separated borders every side is the table border width plus cell spacing. With
        /// collapsed borders, left and right are half the outer edge of the first row's first or
        /// last cell (edge 2 gives 1), top is 0, and bottom is the full bottom edge of the last
        /// row. The collapsed cases need at least one row and one column.
        /// </summary>
        public override double GetPadding(Side side)
        {
            switch (side)
            {
                case Side.Left:
                    if (!CollapsedBorders)
                        return Format.Borders[side].GetWidth() + CellSpacing;
                    return Rows.First().Cells.First().GetEdge(side).GetWidth() / 2;
                case Side.Right:
                    if (!CollapsedBorders)
                        return Format.Borders[side].GetWidth() + CellSpacing;
                    return Rows.First().Cells.Last().GetEdge(side).GetWidth() / 2;
                case Side.Top:
                    if (!CollapsedBorders)
                        return Format.Borders[side].GetWidth() + CellSpacing;
                    return 0;
                case Side.Bottom:
                    if (!CollapsedBorders)
                        return Format.Borders[side].GetWidth() + CellSpacing;
                    return Rows.Last().BottomEdgeWidth;
                default:
                    throw new NotSupportedException();
            }
        }

        /// <summary>
        /// The right side reads the last cell's merge origin, or the cell itself, so a last column
        /// covered by a horizontal merge reports the padding of the cell that began the merge; top
        /// and bottom throw.
        /// </summary>
        public override double GetFirstRowContentPadding(Side side)
        {
            switch (side)
            {
                case Side.Left:
                    return Rows.First().Cells.First().GetContentPadding(side);
                case Side.Right:
                    return Rows.First().Cells.Last().MergeOriginOrSelf.GetContentPadding(side);
                default:
                    throw new NotSupportedException();
            }
        }

        public void SetDefaultRowContentHeight(double value)
        {
            defaultRowContentHeight = value;
        }

        public override Renderer CreateRenderer()
        {
            return new TableRenderer();
        }

        /// <summary>
        /// The explicit interface member always throws NotSupportedException.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        DocumentElements IDocumentElementsContainer.Elements
        {
            get { throw new NotSupportedException(); }
        }
    }
}
