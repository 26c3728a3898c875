/*
 * Concrete formatted shape for plain shapes: rendering strokes and fills its geometry, and
 * formatting only adjusts horizontal rules.
 */
using External.Rendering.DocumentObjectModel.Shapes;
using RalsaLin.Drawing;
using External.Rendering;

namespace External.Rendering.Shapes
{
    internal sealed class FormattedShape : FormattedShape<Shape>
    {
        public FormattedShape(Shape shape)
            : base(shape)
        {
        }

        protected override void FormatDrawing(DocumentRenderer documentRenderer, FieldInfos fieldInfos, RenderInfo prevRenderInfo, Rect area, bool isMinMaxMode)
        {
            // Convert horizontal rule to rectangle
            if (this.Drawing.IsHorizontalRule)
            {
                // A zero-width horizontal rule stretches to the available area width, or to 0 in
                // min-max mode, and keeps its height. Reset then discards the geometry cached for
                // the old bounds.
                if (this.Drawing.Size.Width == 0)
                {
                    this.Bounds = new Rect(0, 0, (isMinMaxMode) ? 0 : area.Width, this.Bounds.Height);
                    this.Reset();
                }
            }
        }

        protected override void RenderDrawing(DrawingContext drawingContext, DocumentRenderer documentRenderer, FieldInfos fieldInfos)
        {
            RenderGeometry(drawingContext, true, true);
        }
    }
}
