/*
 * Draws a laid-out table and passes format, padding and cell-format caching through to the
 * PreFormattedTable it was built from. It copies column formats on construction. Render paints the
 * table background first, then each row's cells. Cells advance x by column width, to the right or,
 * for right-to-left tables, to the left, and y by row height. The outer table borders are drawn
 * last, on top of the cells. With collapsed borders the table background and outer borders are
 * skipped, and each cell draws its shared edges itself through RenderEdges. Extent helpers decide
 * how far horizontal edges reach into crossing vertical edges.
 */
using System;
using System.Linq;
using External.Rendering.DocumentObjectModel;
using External.Rendering.DocumentObjectModel.Tables;
using RalsaLin.Drawing;
using External.Rendering;
using External.Rendering.Shapes;

namespace External.Rendering.Tables
{
	internal sealed class FormattedTable : Table
	{
		private readonly PreFormattedTable preFormattedTable;

		public FormattedTable(PreFormattedTable preFormattedTable)
		{
			this.preFormattedTable = preFormattedTable;
			SetParentCollection(this.preFormattedTable.ParentCollection);
			for (var i = 0; i < this.preFormattedTable.Columns.Count; i++)
				GetOrCreateColumn(i).Format = this.preFormattedTable.Columns[i].Format;
		}

		public override TableFormat Format
		{
			get { return preFormattedTable.Format; }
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
			// With collapsed borders the bottom padding is the last row's bottom edge width, or
			// the table's own bottom border width when there are no rows.
			if (CollapsedBorders && side == Side.Bottom)
				return Rows.Any() ? Rows.Last().BottomEdgeWidth : Format.Borders[side].GetWidth();
			return preFormattedTable.GetPadding(side);
		}

		public override double GetFirstRowContentPadding(Side side)
		{
			return preFormattedTable.GetFirstRowContentPadding(side);
		}

		public static void Render(DrawingContext drawingContext, Table table, double x, double y, double contentAreaWidth, ContentRenderer contentRenderer)
		{
			var borders = table.Format.Borders;
			var borderRect = new Rect(x, y, table.ActualWidth, table.ActualHeight);
			var borderInnerRect = new Thickness(borders.Left.GetWidth(), borders.Top.GetWidth(), borders.Right.GetWidth(), borders.Bottom.GetWidth());

			//Border inner rectangle is border rectangle (exclusively) minus borders:
			var backgroundRect = Rect.Inflate(borderRect, -borderInnerRect);
			RenderTableBackground(drawingContext, table, backgroundRect);
			// In right-to-left tables x starts at the right end of the content area, and each cell
			// is placed to the left of it.
			var initialX = table.Format.RightToLeft
				? x + contentAreaWidth - table.GetPadding(Side.Left)
				: x + table.GetPadding(Side.Left);
			
			y += table.GetPadding(Side.Top);

			foreach (var row in table.Rows)
			{
				x = initialX;
				foreach (var cell in row.Cells)
				{
					// draws borders and content of the cell
					RenderCell(drawingContext, cell, x, y, contentRenderer);
					if (table.Format.RightToLeft)
						x -= cell.Column.ActualWidth;
					else
						x += cell.Column.ActualWidth;
				}
				y += row.ActualHeight;
			}

			// Drawn after all cells so that the table border overlays cell content and cell
			// borders.
			RenderTableBorders(drawingContext, table, borderRect, backgroundRect);
		}

		private static void RenderCell(DrawingContext drawingContext, Cell cell, double x, double y, ContentRenderer contentRenderer)
		{
			// Some of rendering calls may be skipped if the cell is covered by a merge:
			var edgeRenderer = new BordersRenderer(cell.Edges) { NeighborEdges = cell.CollapsedBorders ? cell : null };
			// Merge-covered and empty cells draw no background, content or separate borders.
			// Collapsed edges are still drawn for them below.
			if (!ReferenceEquals(cell.Content, CellContent.Empty) && !cell.IsMergeCovered)
			{
				var rightToLeft = cell.Table.Format.RightToLeft;
				Thickness cellSpacingThickness, borderInnerThickness, contentPadding, background;
				cell.GetRenderPadding(out cellSpacingThickness, out borderInnerThickness, out contentPadding, out background, rightToLeft);
				// In right-to-left mode x is the cell's right edge, so the rectangle starts one
				// render width to the left.
				var contentRect = new Rect((rightToLeft ? x - cell.RenderWidth : x), y, cell.RenderWidth, cell.RenderHeight);
				contentRect.Inflate(-cellSpacingThickness);
				var backgroundRect = Rect.Inflate(contentRect, background);
				var backgroundColor = cell.Format.Background;

				//Render paddings filled as background:
				if (!backgroundColor.IsEmpty)
					drawingContext.DrawRectangle(backgroundColor, Pen.Empty, backgroundRect);

				//Render content:
				FormattedCellContent content = (FormattedCellContent)cell.Content;
				// Floating drawings can reach below the laid-out content, so the larger of the two
				// bottoms is used as the content height.
				double contentHeight = Math.Max(content.Height, content.HasAnyFloatingDrawing ? content.FloatingDrawingsContainer.MaxRenderBoundsBottom(contentRect.Height) : 0);
				contentRenderer.Render(drawingContext, content.RenderInfos, new Size(content.Width, contentHeight), contentRect, contentPadding, cell.Format.VerticalAlignment, cell.Format.TextDirection, cell.Format.FitText, false, content.FloatingDrawingsContainer);

				var borderRect = Rect.Inflate(contentRect, borderInnerThickness);

				if (!cell.CollapsedBorders)
				{
					var cellSpacing = cell.Table.CellSpacing;

					//Cell spacing makes the cell border rectangle smaller:
					Thickness borderMargin = new Thickness();
					// Where an edge is not rendered, the border rectangle is grown by the cell
					// spacing on that side. First and last rows and columns get twice the spacing.
					if (!edgeRenderer.ShouldRender(BorderType.Top))
						borderMargin.Top = cell.Row.IsFirst ? cellSpacing * 2 : cellSpacing;
					if (!edgeRenderer.ShouldRender(BorderType.Bottom))
						borderMargin.Bottom = cell.Row.IsLast ? cellSpacing * 2 : cellSpacing;
					if (!edgeRenderer.ShouldRender(BorderType.Left))
						borderMargin.Left = cell.Column.IsFirst ? cellSpacing * 2 : cellSpacing;
					if (!edgeRenderer.ShouldRender(BorderType.Right))
						borderMargin.Right = cell.Column.IsLast ? cellSpacing * 2 : cellSpacing;
					Rect cellBorderRect = Rect.Inflate(borderRect, borderMargin);

					Thickness cellBorderInside = new Thickness(
						edgeRenderer.GetWidth(BorderType.Left),
						edgeRenderer.GetWidth(BorderType.Top),
						edgeRenderer.GetWidth(BorderType.Right),
						edgeRenderer.GetWidth(BorderType.Bottom));

					//Render vertical borders of a cell:
					edgeRenderer.RenderVertically(drawingContext, BorderType.Left, rightToLeft ? borderRect.Right : borderRect.Left, cellBorderRect.Top - (borderMargin.Top > 0 ? cellBorderInside.Left : 0), cellBorderRect.Height + (borderMargin.Top > 0 ? cellBorderInside.Left : 0) + (borderMargin.Bottom > 0 ? cellBorderInside.Left : 0));
					edgeRenderer.RenderVertically(drawingContext, BorderType.Right, rightToLeft ? borderRect.Left : backgroundRect.Right, cellBorderRect.Top - (borderMargin.Top > 0 ? cellBorderInside.Right : 0), cellBorderRect.Height + (borderMargin.Top > 0 ? cellBorderInside.Right : 0) + (borderMargin.Bottom > 0 ? cellBorderInside.Right : 0));

					//Render horizontal borders of a cell:
					edgeRenderer.RenderHorizontally(drawingContext, BorderType.Top, cellBorderRect.Left, borderRect.Top, cellBorderRect.Width);
					edgeRenderer.RenderHorizontally(drawingContext, BorderType.Bottom, cellBorderRect.Left, backgroundRect.Bottom, cellBorderRect.Width);
				}

				edgeRenderer.RenderDiagonally(drawingContext, BorderType.DiagonalDown, borderRect.Left, borderRect.Top, borderRect.Width, borderRect.Height);
				edgeRenderer.RenderDiagonally(drawingContext, BorderType.DiagonalUp, borderRect.Left, borderRect.Top, borderRect.Width, borderRect.Height);
			}

			if (cell.CollapsedBorders)
			{
				RenderEdges(drawingContext, cell, x, y, edgeRenderer);
			}
		}

		// Assumes that cell is collapsed (see where this method is called from RenderCell)
		private static void RenderEdges(DrawingContext drawingContext, Cell cell, double x, double y, BordersRenderer edgeRenderer)
		{
			bool rightToLeft = cell.Table.Format.RightToLeft;

			if (rightToLeft)
			{
				x -= cell.Column.ActualWidth;
			}

			// Left edges are drawn only for the first column; every other left edge is the right
			// edge of the previous cell.
			if (cell.Column.IsFirst)
			{
				if (cell.Edges.Left.ShouldRender())
					edgeRenderer.RenderVertically(drawingContext, BorderType.Left, rightToLeft ? x + cell.Column.ActualWidth - cell.Edges.Left.GetWidth()/2 : x - cell.Edges.Left.GetWidth()/2, y, cell.Row.ActualHeight + GetVerticalEdgeBottomExtent(cell, Side.Left));
			}
			// Vertical edges are centred on the cell boundary and extend down by the wider of this
			// cell's and the neighbour's bottom edge, closing the corner.
			if (cell.Edges.Right.ShouldRender())
				edgeRenderer.RenderVertically(drawingContext, BorderType.Right, rightToLeft ? x - cell.Edges.Right.GetWidth()/2 : x + cell.Column.ActualWidth - cell.Edges.Right.GetWidth()/2, y, cell.Row.ActualHeight + GetVerticalEdgeBottomExtent(cell, Side.Right));

			if (cell.Edges.Top.ShouldRender())
			{
				var top = GetHorizontalEdgeExtent(cell, Side.Top, rightToLeft ? Side.Right : Side.Left);
				var bottom = GetHorizontalEdgeExtent(cell, Side.Top, rightToLeft ? Side.Left : Side.Right);
				edgeRenderer.RenderHorizontally(drawingContext, BorderType.Top, x - top, y, cell.Column.ActualWidth + top + bottom);
			}

			// Bottom edges are drawn only in the last row; other row boundaries are drawn as the
			// next row's top edges.
			if (cell.Row.IsLast)
			{
				if (cell.Edges.Bottom.ShouldRender())
				{
					var left = GetHorizontalEdgeExtent(cell, Side.Bottom, rightToLeft ? Side.Right : Side.Left);
					var right = GetHorizontalEdgeExtent(cell, Side.Bottom, rightToLeft ? Side.Left : Side.Right);
					edgeRenderer.RenderHorizontally(drawingContext, BorderType.Bottom, x - left, y + cell.Row.ActualHeight, cell.Column.ActualWidth + left + right);
				}
			}
		}

		private static double GetVerticalEdgeBottomExtent(Cell cell, Side edgeSide)
		{
			return Math.Max(cell.Edges[Side.Bottom].GetWidth(), cell.GetNeighborEdge(edgeSide, Side.Bottom).GetWidth());
		}

		/// <summary>
		/// Returns a signed half-width: positive lengthens the horizontal edge across the crossing
		/// vertical edge, negative shortens it. For an equal comparison on the left side, with
		/// crossing widths 2 and 4, the result is -1 * 4 / 2 = -2. The edge then starts 2 units
		/// inside the cell.
		/// </summary>
		private static double GetHorizontalEdgeExtent(Cell cell, Side edgeSide, Side extentSide)
		{
			// Compare this cell to the neighbor for the specified side. 
			var currentCell = cell.Edges[edgeSide];
			var comparism = currentCell.CompareTo(cell.GetNeighborEdge(extentSide, edgeSide));

			// If they are equal, extend into the non-winning cell.
			int resultStyle = comparism == 0 ? extentSide == Side.Left ? -1 : 1 : comparism;

			// If this cells border style is solid but the shared border is double the style must be set to double. Otherwise computation
			//			  of the extent is invalid. (Border underlaps should be rendered with the style the meets best but in this special case the
			//         rendertechnique does not work.)
			if (resultStyle > 0 && currentCell.Style != BorderStyle.Double)
			{
				if (cell.Edges[extentSide].Style == BorderStyle.Double)
				{
					if (cell.Edges[extentSide].Equals(cell.GetNeighborEdge(edgeSide, extentSide)))
					{
						resultStyle = -1;
					}
				}
			}

			// The magnitude is half the wider of the two vertical edges meeting at this corner.
			return resultStyle * Math.Max(cell.Edges[extentSide].GetWidth(), cell.GetNeighborEdge(edgeSide, extentSide).GetWidth()) / 2;
		}

		private static void RenderTableBackground(DrawingContext drawingContext, Table table, Rect backgroundRect)
		{
			if (table.CollapsedBorders)
				return;
			var backgroundColor = table.Format.Background;
			if (!backgroundColor.IsEmpty)
				drawingContext.DrawRectangle(backgroundColor, Pen.Empty, backgroundRect);
		}

		private static void RenderTableBorders(DrawingContext drawingContext, Table table, Rect borderRect, Rect backgroundRect)
		{
			if (table.CollapsedBorders)
				return;
			BordersRenderer edgeRenderer = new BordersRenderer(table.Format.Borders);
			edgeRenderer.RenderVertically(drawingContext, BorderType.Left, borderRect.Left, borderRect.Top, borderRect.Height);
			edgeRenderer.RenderVertically(drawingContext, BorderType.Right, backgroundRect.Right, borderRect.Top, borderRect.Height);

			edgeRenderer.RenderHorizontally(drawingContext, BorderType.Top, borderRect.Left, borderRect.Top, borderRect.Width);
			edgeRenderer.RenderHorizontally(drawingContext, BorderType.Bottom, borderRect.Left, backgroundRect.Bottom, borderRect.Width);
		}

		public override Renderer CreateRenderer()
		{
			// Always throws NotSupportedException.
			throw new NotSupportedException();
		}
	}
}
