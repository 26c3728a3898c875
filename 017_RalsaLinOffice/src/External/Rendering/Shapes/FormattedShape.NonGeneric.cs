/*
 * Formats and renders a plain shape by filling and outlining its geometry.
 */
using RalsaLin.Office.Drawing;
using External.Rendering.DocumentObjectModel.Shapes;

namespace External.Rendering.Shapes
{
    /// <summary>
    /// Represents the formatted shape.
    /// </summary>
    internal sealed class FormattedShape : FormattedShape<Shape>
    {
        public FormattedShape(Shape shape)
            : base(shape)
        {
        }

        protected override void FormatDrawing(DocumentRenderer documentRenderer, FieldInfos fieldInfos, RenderInfo prevRenderInfo, Rect area, bool isMinMaxMode)
        {
            if (Drawing.IsHorizontalRule)
            {
                // A horizontal rule with zero width stretches to the available area width, or to 0
                // in min/max mode. Reset then drops the cached geometry so it is rebuilt for the
                // new bounds.
                if (Drawing.Size.Width == 0)
                {
                    this.Bounds = new Rect(0, 0, isMinMaxMode ? 0 : (area.Width), this.Bounds.Height);
                    Reset();
                }
            }
        }

        protected override void RenderDrawing(DrawingContext drawingContext, DocumentRenderer documentRenderer, FieldInfos fieldInfos)
        {
            RenderGeometry(drawingContext, true, true);
        }
    }
}
