/*
 * Wraps a PreFormattedTable as a table whose cells hold formatted content, and passes format,
 * padding and cell-format caching through to it. The static Render first draws the table
 * background. It then walks rows top to bottom and cells across each row, advancing a pen position
 * by column width, leftward when the table is right-to-left. Last it draws the table frame. Two
 * border modes exist. With collapsed borders, the table background and frame are skipped, and each
 * cell draws shared grid edges through RenderEdges. Otherwise, each cell draws its own borders,
 * stretched over the cell spacing. CreateRenderer throws, so this type is drawn only through
 * Render.
 */
using System.Linq;
using RalsaLin.Office.Drawing;
using External.Rendering.DocumentObjectModel;
using External.Rendering.DocumentObjectModel.Tables;
using External.Rendering.Shapes;

namespace External.Rendering.Tables
{
    /// <summary>
    /// Represents a table whose cells' content have already been formatted.
    /// </summary>
    sealed class FormattedTable : Table
    {
        readonly PreFormattedTable preFormattedTable;

        /// <summary>
        /// Initializes a new instance of the FormattedTable type
        /// as a copy of a PreFormattedTable.
        /// </summary>
        /// <param name="preFormattedTable">The PreFormattedTable.</param>
        public FormattedTable(PreFormattedTable preFormattedTable)
        {
            this.preFormattedTable = preFormattedTable;
            SetParentCollection(this.preFormattedTable.ParentCollection);
            // GetOrCreateColumn ensures a column exists for every source index before its format
            // is copied.
            for (var i = 0; i < this.preFormattedTable.Columns.Count; i++)
                GetOrCreateColumn(i).Format = this.preFormattedTable.Columns[i].Format;
        }

        public override TableFormat Format
        {
            get { return preFormattedTable.Format; }
            // The setter writes through, so this table and the pre-formatted table share one
            // format.
            set { preFormattedTable.Format = value; }
        }

        public override double DefaultRowContentHeight
        {
            get { return preFormattedTable.DefaultRowContentHeight; }
        }

        public override CellFormat CacheCellFormat(CellFormat cellFormat)
        {
            return preFormattedTable.CacheCellFormat(cellFormat);
        }

        public override double GetPadding(Side side)
        {
            // With collapsed borders, the bottom padding is the last row's bottom edge width, or
            // the table's bottom border width when there are no rows. Other sides and separate
            // borders use the pre-formatted table's padding.
            if (CollapsedBorders && side == Side.Bottom)
                return Rows.Any() ? Rows.Last().BottomEdgeWidth : Format.Borders[side].GetWidth();
            return preFormattedTable.GetPadding(side);
        }

        public override double GetFirstRowContentPadding(Side side)
        {
            return preFormattedTable.GetFirstRowContentPadding(side);
        }

        public static void Render(DrawingContext drawingContext, Table table, double x, double y,
            double contentAreaWidth, ContentRenderer contentRenderer)
        {
            var borders = table.Format.Borders;
            var clientRect = new Rect(x, y, table.ActualWidth, table.ActualHeight);
            var padding = new Thickness(borders.Left.GetWidth(), borders.Top.GetWidth(), borders.Right.GetWidth(), borders.Bottom.GetWidth());
            // The background rectangle is the client rectangle shrunk by the four table border
            // widths.
            var backgroundRect = Rect.Inflate(clientRect, -padding);

            // Background.
            RenderTableBackground(drawingContext, table, backgroundRect);

            // Content.
            var offsetX = table.Format.RightToLeft ? x + contentAreaWidth - table.GetPadding(Side.Left) : x + table.GetPadding(Side.Left);
            y += table.GetPadding(Side.Top);
            foreach (var row in table.Rows)
            {
                // x resets for each row to the first cell's edge. In right-to-left tables that
                // edge is the content area's right side less the left padding; for example, x 0,
                // width 500 and padding 2 give 498.
                x = offsetX;
                foreach (var cell in row.Cells)
                {
                    RenderCell(drawingContext, cell, x, y, contentRenderer);
					if (table.Format.RightToLeft)
						x -= cell.Column.ActualWidth;
					else
						x += cell.Column.ActualWidth;
                }
                // Rows are stacked by their actual height only, with no extra spacing added here.
                y += row.ActualHeight;
            }

            // Border.
            RenderTableBorders(drawingContext, table, clientRect, backgroundRect);
        }

        static void RenderCell(DrawingContext drawingContext,
        	Cell cell, double x, double y, ContentRenderer contentRenderer)
        {
            // Neighbor edges are supplied only in collapsed mode, so the renderer can consider
            // adjoining cells there.
            var borderRenderer = new BordersRenderer(cell.Edges) {
                NeighborEdges = cell.CollapsedBorders ? cell : null
            };

            // Empty and merge-covered cells draw nothing here, but their collapsed edges are still
            // drawn below.
            if (!ReferenceEquals(cell.Content, CellContent.Empty) && !cell.IsMergeCovered)
            {
                var isRightToLeft = cell.Table.Format.RightToLeft;

                Thickness borderPadding;
                Thickness contentPadding;
                Thickness renderPadding;
                Thickness backgroundPadding;
                cell.GetRenderPadding(out borderPadding, out contentPadding, out renderPadding,
                    out backgroundPadding, isRightToLeft);

                // In right-to-left tables x is the cell's right side, so the rectangle starts
                // RenderWidth to its left. It is then shrunk by the border padding, and the
                // background rectangle grows back out by backgroundPadding.
                var contentRect = new Rect(isRightToLeft ?
                    x - cell.RenderWidth : x, y, cell.RenderWidth, cell.RenderHeight);
                contentRect.Inflate(-borderPadding);
                var backgroundRect = Rect.Inflate(contentRect, backgroundPadding);

                // Background.
                var color = cell.Format.Background;
                if (!color.IsEmpty)
                    drawingContext.DrawRectangle(color, Pen.Empty, backgroundRect);

                // Content.
                var cellContent = (FormattedCellContent)cell.Content;
                // Casts any non-empty cell content to FormattedCellContent. The size height is the
                // larger of the content height and the floating drawings' bottom computed for the
                // content rectangle's height, so the drawings are not clipped.
                contentRenderer.Render(drawingContext, cellContent.RenderInfos,
                    new Size(cellContent.Width, System.Math.Max(cellContent.Height, (cellContent.HasAnyFloatingDrawing ?
                        cellContent.FloatingDrawingsContainer.MaxRenderBoundsBottom(contentRect.Height) : 0))),
                    contentRect, renderPadding, cell.Format.VerticalAlignment, cell.Format.TextDirection,
                    cell.Format.FitText, false, cellContent.FloatingDrawingsContainer);

                // Borders.
                var edgeRect = Rect.Inflate(contentRect, contentPadding);

                // This is rendering is for the maintain the spacing between the cells  
                if (!cell.CollapsedBorders)
                {
                    // Each side without a rendered border is extended by the cell spacing, doubled
                    // on the outer row or column. For example, spacing 2 on a first row with no
                    // top border gives extent.Top 4.
                    var space = cell.Table.CellSpacing;
                    var extent = new Thickness();

                    if (!borderRenderer.ShouldRender(BorderType.Top))
                        extent.Top = cell.Row.IsFirst ? space * 2 : space;
                    if (!borderRenderer.ShouldRender(BorderType.Bottom))
                        extent.Bottom = cell.Row.IsLast ? space * 2 : space;
                    if (!borderRenderer.ShouldRender(BorderType.Left))
                        extent.Left = cell.Column.IsFirst ? space * 2 : space;
                    if (!borderRenderer.ShouldRender(BorderType.Right))
                        extent.Right = cell.Column.IsLast ? space * 2 : space;

                    // Extent the edges to cover the cell space  
                    var exceptEdgeRect = Rect.Inflate(edgeRect, extent);
                    // Border widths are used to lengthen each vertical border by its own width at
                    // any end that has an extent. For example, a left width of 1 with extent only
                    // at the top starts 1 higher and is 1 longer.
                    var activeCellBorderPen = new Thickness(borderRenderer.GetWidth(BorderType.Left), borderRenderer.GetWidth(BorderType.Top),
                            borderRenderer.GetWidth(BorderType.Right), borderRenderer.GetWidth(BorderType.Bottom));
                    borderRenderer.RenderVertically(drawingContext, BorderType.Left,
                        isRightToLeft ? edgeRect.Right : edgeRect.Left, exceptEdgeRect.Top - (extent.Top > 0 ? activeCellBorderPen.Left : 0),
                        exceptEdgeRect.Height + (extent.Top > 0 ? activeCellBorderPen.Left : 0) + (extent.Bottom > 0 ? activeCellBorderPen.Left : 0));
                    // The right and bottom borders sit at the background rectangle's right and
                    // bottom edges, while the left and top borders sit on the edge rectangle.
                    borderRenderer.RenderVertically(drawingContext, BorderType.Right,
                        isRightToLeft ? edgeRect.Left : backgroundRect.Right, exceptEdgeRect.Top - (extent.Top > 0 ? activeCellBorderPen.Right : 0),
                        exceptEdgeRect.Height + (extent.Top > 0 ? activeCellBorderPen.Right : 0) + (extent.Bottom > 0 ? activeCellBorderPen.Right : 0));
                    borderRenderer.RenderHorizontally(drawingContext, BorderType.Top,
                         exceptEdgeRect.Left, edgeRect.Top, exceptEdgeRect.Width);
                    borderRenderer.RenderHorizontally(drawingContext, BorderType.Bottom,
                         exceptEdgeRect.Left, backgroundRect.Bottom, exceptEdgeRect.Width);
                }

                // Diagonals.
                borderRenderer.RenderDiagonally(drawingContext, BorderType.DiagonalDown,
                    edgeRect.Left, edgeRect.Top, edgeRect.Width, edgeRect.Height);
                // Both diagonals are drawn across the edge rectangle in either border mode, and
                // the renderer decides from the cell's edges whether each one appears.
                borderRenderer.RenderDiagonally(drawingContext, BorderType.DiagonalUp,
                    edgeRect.Left, edgeRect.Top, edgeRect.Width, edgeRect.Height);
            }

            // Collapsed edges are drawn even for empty or merge-covered cells, so the grid stays
            // continuous.
            if (cell.CollapsedBorders)
                RenderEdges(drawingContext, cell, x, y, borderRenderer);
        }

        static void RenderEdges(DrawingContext drawingContext, Cell cell, double x, double y, BordersRenderer edgeRenderer)
        {
            var isRightToLeft = cell.Table.Format.RightToLeft;
            // Moves x from the right side to the cell's left side, so the geometry below is shared
            // by both directions.
            if (isRightToLeft)
                x -= cell.Column.ActualWidth;
            // Only the first column draws a left edge, because every other left edge is the
            // previous cell's right edge. Each edge is shifted by half its width to center it on
            // the grid line.
            if (cell.Column.IsFirst)
            {
                if (cell.Edges.Left.ShouldRender())
                    edgeRenderer.RenderVertically(drawingContext, BorderType.Left,
                        isRightToLeft ? x + cell.Column.ActualWidth - cell.Edges.Left.GetWidth() / 2 : x - cell.Edges.Left.GetWidth() / 2, y, cell.Row.ActualHeight + GetVerticalEdgeBottomExtent(cell, Side.Left));
            }

            // Vertical edges are lengthened by the wider of this cell's bottom edge and the
            // neighbor's bottom edge, so they reach past the corner where the bottom line is
            // drawn.
            if (cell.Edges.Right.ShouldRender())
                edgeRenderer.RenderVertically(drawingContext, BorderType.Right,
                    isRightToLeft ? x - cell.Edges.Right.GetWidth() / 2 : x + cell.Column.ActualWidth - cell.Edges.Right.GetWidth() / 2, y, cell.Row.ActualHeight +
                    GetVerticalEdgeBottomExtent(cell, Side.Right));

            if (cell.Edges.Top.ShouldRender())
            {
                // Extents are computed per end, and the sides are swapped in right-to-left tables
                // so that the left extent always applies at the screen-left end.
                var extentLeft = GetHorizontalEdgeExtent(cell, Side.Top, isRightToLeft ? Side.Right : Side.Left);
                var extentRight = GetHorizontalEdgeExtent(cell, Side.Top, isRightToLeft ? Side.Left : Side.Right);
                edgeRenderer.RenderHorizontally(drawingContext, BorderType.Top,
                    x - (extentLeft), y, cell.Column.ActualWidth + (extentLeft) + (extentRight));
            }

            // The bottom edge is drawn only on the last row, because every other bottom edge is
            // the next row's top edge.
            if (cell.Row.IsLast)
            {
                if (cell.Edges.Bottom.ShouldRender())
                {
                    var extentLeft = GetHorizontalEdgeExtent(cell, Side.Bottom, isRightToLeft ? Side.Right : Side.Left);
                    var extentRight = GetHorizontalEdgeExtent(cell, Side.Bottom, isRightToLeft ? Side.Left : Side.Right);
                    edgeRenderer.RenderHorizontally(drawingContext, BorderType.Bottom,
                        x - (extentLeft), y + cell.Row.ActualHeight, cell.Column.ActualWidth + (extentLeft) + (extentRight));
                }
            }
        }

        static double GetVerticalEdgeBottomExtent(Cell cell, Side edgeSide)
        {
            // For example, a bottom edge of 1 and a neighbor's bottom edge of 3 lengthen the
            // vertical edge by 3.
            return System.Math.Max(cell.Edges[Side.Bottom].GetWidth(),
                                   cell.GetNeighborEdge(edgeSide, Side.Bottom).GetWidth());
        }

        static double GetHorizontalEdgeExtent(Cell cell, Side edgeSide, Side extentSide)
        {
            // Compares this horizontal edge with the neighbor's matching edge beyond extentSide. A
            // result of 1 lengthens the line into the corner and -1 shortens it, each by half the
            // wider vertical edge there. Ties shorten on the left and lengthen on the right. For
            // example, vertical widths 2 and 4 with a result of 1 add 2.
            var edge = cell.Edges[edgeSide];
            var comparison = edge.CompareTo(cell.GetNeighborEdge(extentSide, edgeSide));
            var factor = comparison == 0 ? extentSide == Side.Left ? -1 : 1 : comparison;
            // A non-double edge is pulled back when the crossing vertical edge is double and
            // matches the neighbor's.
            if (factor > 0 && edge.Style != BorderStyle.Double)
                if (cell.Edges[extentSide].Style == BorderStyle.Double)
                    if (cell.Edges[extentSide].Equals(cell.GetNeighborEdge(edgeSide, extentSide)))
                        factor = -1;
            return factor * System.Math.Max(cell.Edges[extentSide].GetWidth(),
                							cell.GetNeighborEdge(edgeSide, extentSide).GetWidth()) / 2;
        }

        static void RenderTableBackground(DrawingContext drawingContext, Table table, Rect backgroundRect)
        {
            // Collapsed tables get no table-level background, only the cell backgrounds.
            if (!table.CollapsedBorders)
            {
                var color = table.Format.Background;
                if (!color.IsEmpty)
                    drawingContext.DrawRectangle(color, Pen.Empty, backgroundRect);
            }
        }

        static void RenderTableBorders(DrawingContext drawingContext, Table table, Rect borderRect, Rect backgroundRect)
        {
            if (!table.CollapsedBorders)
            {
                var borderRenderer = new BordersRenderer(table.Format.Borders);
                borderRenderer.RenderVertically(drawingContext, BorderType.Left, borderRect.Left, borderRect.Top, borderRect.Height);
                // The right and bottom lines sit at the background rectangle's edges, inside the
                // client rectangle by the border width, while the left and top lines sit on the
                // client edge.
                borderRenderer.RenderVertically(drawingContext, BorderType.Right, backgroundRect.Right, borderRect.Top, borderRect.Height);
                borderRenderer.RenderHorizontally(drawingContext, BorderType.Top, borderRect.Left, borderRect.Top, borderRect.Width);
                borderRenderer.RenderHorizontally(drawingContext, BorderType.Bottom, borderRect.Left, backgroundRect.Bottom, borderRect.Width);
            }
        }

        public override Renderer CreateRenderer()
        {
            // Tables of this type are drawn only through the static Render.
            throw new System.NotSupportedException();
        }
    }
}
