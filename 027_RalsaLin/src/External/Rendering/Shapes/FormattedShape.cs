/*
 * Base for formatted shapes that draw a path from the shape's geometry provider. Two paths are
 * built lazily and cached. The main geometry is transformed by a rotate/flip matrix and is
 * enlarged around the bounds when PenOutset is on or a geometry margin is given. The clip geometry
 * always uses the plain bounds. Reset drops both caches, so a change to bounds, pen outset or
 * margin must be followed by a reset before the next render. Render bounds and the RenderGeometry
 * helpers use the main geometry unless a path is passed in.
 */
using System.Diagnostics;
using RalsaLin.Drawing;
using External.Rendering.DocumentObjectModel.Shapes;

namespace External.Rendering.Shapes
{
    internal abstract class FormattedShape<TShape> : FormattedDrawingObject<TShape>
         where TShape : Shape
    {
        /// <summary>
        /// Clears the cached paths so Geometry and ClipGeometry are rebuilt from the current bounds
        /// on next access.
        /// </summary>
        protected override void Reset()
        {
            base.Reset();

            this.geometry = null;
            this.clipGeometry = null;
        }

        protected FormattedShape(TShape shape)
            : base(shape, shape.CreateGeometryProvider())
        {
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Pen Pen
        {
            get { return this.Drawing.Outline; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected bool PenOutset
        {
            get
            {
                return this.penOutset;
            }
            set
            {
                this.penOutset = value;
                // Resetting keeps the cached geometry in step with the new setting.
                this.Reset();
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected double PenThickness
        {
            // An empty pen counts as zero thickness, which turns off the outset inflation in
            // Geometry.
            get
            {
                if (!this.Pen.IsEmpty)
                    return this.Pen.Width;
                else
                    return 0;
            }
        }

        /// <summary>
        /// Subclasses may return extra space to grow the geometry rect by; null leaves the rect
        /// unchanged.
        /// </summary>
        protected virtual Thickness? GeometryMargin
        {
            get
            {
                return null;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool GeometryHidden
        {
            get { return this.GeometryProvider.IsGeometryHidden; }
        }

        private Path Geometry
        {
            get
            {
                if (this.geometry == null)
                {
                    bool modified = false;
                    var rect = this.Bounds;
                    // Inflating by half the pen width keeps a stroke centered on the path outside
                    // the original bounds; a pen 4 wide, for example, inflates by 2.
                    if (this.PenOutset && (this.PenThickness > 0))
                    {
                        modified = true;
                        rect = Rect.Inflate(rect, this.PenThickness / 2F);
                    }

                    var geometryMargin = this.GeometryMargin;
                    if (geometryMargin.HasValue)
                    {
                        modified = true;
                        rect = Rect.Inflate(rect, geometryMargin.GetValueOrDefault());
                    }

                    Matrix matrix;
                    // When the rect was changed, the rotate/flip matrix is rebuilt for the
                    // enlarged rect and combined with a scale-translate matrix built from that
                    // rect and the bounds. Otherwise the shared rotate/flip matrix is reused.
                    if (modified)
                    {
                        matrix = FormattedDrawingObject.CreateScaleTranslateMatrix(rect, this.Bounds) * FormattedDrawingObject.CreateRotateFlipMatrix(rect, this.Rotation, this.FlipHorizontal, this.FlipVertical, this.LeftShapePosition, this.TopShapePosition);
                    }
                    else
                    {
                        matrix = this.RotateFlipMatrix;
                    }

                    this.geometry = this.GeometryProvider.Geometry.SetTransform(matrix);
                }

                return this.geometry;
            }
        }
        
        protected Path ClipGeometry
        {
            get
            {
                if (this.clipGeometry == null)
                {
                    // Ignores outset and margin, so clipping follows the drawing's own bounds.
                    this.clipGeometry = this.GeometryProvider.Geometry.SetTransform(this.RotateFlipMatrix);
                }

                return this.clipGeometry;
            }
        }

        protected sealed override Rect CalculateRenderBounds()
        {
            return this.Geometry.GetRenderBounds(this.Pen);
        }

        protected void RenderGeometry(DrawingContext drawingContext, bool outline, bool fill)
        {
            RenderGeometry(drawingContext, this.Geometry, outline, fill);
        }

        protected void RenderGeometry(DrawingContext drawingContext, Path pathGeometry, bool outline, bool fill)
        {
            // A hidden geometry becomes null and draws nothing; a disabled outline or fill is
            // replaced by an empty pen or color.
            RenderGeometry(drawingContext, this.GeometryHidden ? null : pathGeometry, outline ? this.Drawing.Outline : Pen.Empty, fill ? this.Drawing.Fill : Color.Empty);
        }

        private static void RenderGeometry(DrawingContext drawingContext, Path geometry, Pen outline, Color color)
        {
            if ((geometry == null) || geometry.IsEmpty)
                return;

            // Skips the Push/Pop pair when there is nothing to stroke or fill.
            if (outline.IsEmpty && color.IsEmpty)
                return;

            drawingContext.Push();
            if (!color.IsEmpty || !outline.IsEmpty)
                drawingContext.DrawPath(color, outline, geometry);
            drawingContext.Pop();
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool penOutset;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Path geometry;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Path clipGeometry;
    }
}
