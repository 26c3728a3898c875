/*
 * Holds a table's own format, default row content height, interned cell formats and width and
 * height callbacks, and creates the renderer that lays it out. The format is never null, because
 * the setter swaps null for a new TableFormat. Outer paddings come from the first and last rows'
 * cell edges when borders collapse, and from the table border width plus cell spacing otherwise.
 * CacheCellFormat makes equal cell formats share one instance. The element-container interface is
 * implemented, but reading its Elements throws.
 */
namespace External.Rendering.DocumentObjectModel.Tables
{
    using System;
    using System.Diagnostics;
    using System.Linq;

    using RalsaLin.Office;

    using External.Rendering.Internals;

    internal sealed class PreFormattedTable : Table, IDocumentElementsContainer
    {
        public PreFormattedTable()
        {
            this.format = new TableFormat();
        }

        public override TableFormat Format
        {
            get
            {
                return this.format;
            }

            set
            {
                // A null assignment is replaced by a fresh format, so readers of Format can
                // dereference it without checking.
                this.format = value ?? new TableFormat();
            }
        }

        public override double DefaultRowContentHeight
        {
            get
            {
                return this.defaultRowContentHeight;
            }
        }

        public bool BreakNonBreakableRowsThatShouldBePlacedInArea
        {
            get
            {
                // Computed once, on first read, from the ancestor Document's compatibility mode:
                // true only when that mode equals 15. The Defined wrapper records that it has been
                // set, so a later change to the mode is not picked up. The first read needs a
                // Document ancestor.
                if (!this.breakNonBreakableRowsThatShouldBePlacedInArea.IsDefined)
                {
                    this.breakNonBreakableRowsThatShouldBePlacedInArea = this.GetAncestor<Document>().CompatibilityMode == 15;
                }

                return this.breakNonBreakableRowsThatShouldBePlacedInArea;
            }
        }

        public ParagraphFormat DefaultParagraphFormat { get; set; }

        public Action<double[]> WidthSetter { get; set; }

        public Action<double[]> HeightSetter { get; set; }

        public override CellFormat CacheCellFormat(CellFormat cellFormat)
        {
            // A null format is treated as CellFormat.Empty, so the cache never holds a null key.
            cellFormat = cellFormat ?? CellFormat.Empty;
            if (cellFormat.IsCached)
            {
                return cellFormat;
            }

            CellFormat result;
            // The first format seen for a given equality key becomes the canonical one and is
            // marked cached. For example, with equal but distinct formats A and B, caching A
            // stores and marks A, and caching B then returns A.
            if (!this.cellFormatCache.TryGetValue(cellFormat, out result))
            {
                this.cellFormatCache.Add(cellFormat, cellFormat);
                CellFormat.SetCached(cellFormat);
                result = cellFormat;
            }

            return result;
        }

        public override double GetPadding(Side side)
        {
            // With collapsed borders, left and right give half of the outer cell edge in the first
            // row, top gives 0, and bottom gives the last row's full bottom edge width. Those
            // branches read rows and cells, so they need a non-empty table. With separate borders,
            // each side is the table border width plus cell spacing, for example 1 + 2 = 3.
            switch (side)
            {
                case Side.Left:
                    return this.CollapsedBorders ?
                                Rows.First().Cells.First().GetEdge(side).GetWidth() / 2 :
                                this.Format.Borders[side].GetWidth() + this.CellSpacing;
                case Side.Right:
                    return this.CollapsedBorders ?
                                Rows.First().Cells.Last().GetEdge(side).GetWidth() / 2 :
                                this.Format.Borders[side].GetWidth() + this.CellSpacing;
                case Side.Top:
                    return this.CollapsedBorders ?
                                0 :
                                this.Format.Borders[side].GetWidth() + this.CellSpacing;
                case Side.Bottom:
                    return this.CollapsedBorders ?
                            Rows.Last().BottomEdgeWidth :
                            this.Format.Borders[side].GetWidth() + this.CellSpacing;

                default:
                    throw new NotSupportedException();
            }
        }

        public override double GetFirstRowContentPadding(Side side)
        {
            switch (side)
            {
                case Side.Left:
                    return this.Rows.First().Cells.First().GetContentPadding(side);
                case Side.Right:
                    // The last cell may be covered by a merge from the left, so its origin's
                    // padding is used.
                    return this.Rows.First().Cells.Last().MergeOriginOrSelf.GetContentPadding(side);
                default:
                    throw new NotSupportedException();
            }
        }

        /// <summary>
        /// Rows with Auto height pass this value to Max together with their cells' content heights.
        /// </summary>
        public void SetDefaultRowContentHeight(double value)
        {
            this.defaultRowContentHeight = value;
        }

        public override Renderer CreateRenderer()
        {
            return new Rendering.Tables.TableRenderer();
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        DocumentElements IDocumentElementsContainer.Elements
        {
            // The container interface gives no access to elements here. Any read throws.
            get { throw new NotSupportedException(); }
        }

        /// <summary>
        /// Maps each cell format to its canonical instance, using CellFormat's equality and hash.
        /// </summary>
        private readonly System.Collections.Generic.IDictionary<CellFormat, CellFormat> cellFormatCache = new System.Collections.Generic.Dictionary<CellFormat, CellFormat>();
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private TableFormat format;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double defaultRowContentHeight;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Defined<bool> breakNonBreakableRowsThatShouldBePlacedInArea;
    }
}
