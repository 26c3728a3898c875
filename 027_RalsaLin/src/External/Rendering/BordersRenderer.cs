using External.Rendering.DocumentObjectModel;
using External.Rendering.DocumentObjectModel.Tables;
using RalsaLin.Drawing;

namespace External.Rendering
{
    /// <summary>
    /// Draws the sides of a set of borders: x, y is the outer corner of a side, which is GetWidth
    /// thick. A double border is three widths: two lines with a gap between them.
    /// </summary>
    internal sealed class BordersRenderer
    {
        private readonly Borders borders;

        public BordersRenderer(Borders borders)
        {
            this.borders = borders;
        }

        /// <summary>The cell whose collapsed borders are shared with its neighbours; null when not collapsed.</summary>
        public INeighborEdges NeighborEdges { get; set; }

        public bool ShouldRender(BorderType type) => borders != null && borders[type].ShouldRender();

        public double GetWidth(BorderType type) => ShouldRender(type) ? borders[type].GetWidth() : 0;

        /// <summary>How far a side pushes the content: its width and its space.</summary>
        public double GetOffset(BorderType type) => ShouldRender(type) ? borders[type].GetWidth() + borders[type].Space : 0;

        public void RenderHorizontally(DrawingContext drawingContext, BorderType type, double x, double y, double width)
        {
            if (!ShouldRender(type))
                return;
            var border = borders[type];
            foreach (var offset in GetLineOffsets(border))
                drawingContext.DrawLine(CreatePen(border), new Point(x, y + offset), new Point(x + width, y + offset));
        }

        public void RenderVertically(DrawingContext drawingContext, BorderType type, double x, double y, double height)
        {
            if (!ShouldRender(type))
                return;
            var border = borders[type];
            foreach (var offset in GetLineOffsets(border))
                drawingContext.DrawLine(CreatePen(border), new Point(x + offset, y), new Point(x + offset, y + height));
        }

        /// <summary>DiagonalDown runs from the top left corner, DiagonalUp from the bottom left.</summary>
        public void RenderDiagonally(DrawingContext drawingContext, BorderType type, double x, double y, double width, double height)
        {
            if (!ShouldRender(type))
                return;
            var pen = CreatePen(borders[type]);
            if (type == BorderType.DiagonalDown)
                drawingContext.DrawLine(pen, new Point(x, y), new Point(x + width, y + height));
            else
                drawingContext.DrawLine(pen, new Point(x, y + height), new Point(x + width, y));
        }

        // Centres of the lines drawn, measured from the outer edge.
        private static double[] GetLineOffsets(Border border)
        {
            var w = border.Width;
            return border.Style == BorderStyle.Double ? new[] { w / 2, w * 2.5 } : new[] { w / 2 };
        }

        private static Pen CreatePen(Border border)
        {
            DashStyle dashStyle;
            switch (border.Style)
            {
                case BorderStyle.Dot: dashStyle = DashStyles.Dot; break;
                case BorderStyle.DashSmallGap: dashStyle = DashStyles.Dash; break;
                case BorderStyle.DashLargeGap: dashStyle = DashStyles.DashLargeGap; break;
                case BorderStyle.DashDot: dashStyle = DashStyles.DashDot; break;
                case BorderStyle.DashDotDot: dashStyle = DashStyles.DashDotDot; break;
                default: dashStyle = DashStyles.Solid; break;
            }
            return new Pen(border.GetEffectiveColor(), border.Width, PenLineCap.Flat, PenLineJoin.Miter, 10, dashStyle);
        }
    }
}
