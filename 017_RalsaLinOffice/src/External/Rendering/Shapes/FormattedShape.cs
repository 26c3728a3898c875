/*
 * Base class for shapes that render a path geometry taken from their geometry provider. It lazily
 * builds and caches two transformed copies of that geometry. One is inflated for the pen and an
 * optional margin and is used for the outline and render bounds; the other has only the
 * rotate/flip transform and is used for clipping. Reset, which the PenOutset setter also calls,
 * clears both caches so the next access rebuilds them from the current bounds and settings.
 */
using System.Diagnostics;
using External.Rendering.DocumentObjectModel.Shapes;
using RalsaLin.Office.Drawing;

namespace External.Rendering.Shapes
{
    /// <summary>
    /// Represents the formatted shape.
    /// </summary>
	internal abstract class FormattedShape<TShape> : FormattedDrawingObject<TShape> where TShape : Shape
    {

        /// <summary>
        /// When true, the pen is stroked outside Bounds, so Geometry is inflated by half the pen
        /// width.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool penOutset;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
		Path geometry;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
		Path clipGeometry;

        /// <summary>
        /// Implements reset behaviour of formatted shape.
        /// </summary>
        protected override void Reset()
        {
            base.Reset();
            this.geometry = null;
            this.clipGeometry = null;
        }

        protected FormattedShape(TShape shape) : base(shape, shape.CreateGeometryProvider())
        {
			
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Pen Pen
        {
            get
            {
                return this.Drawing.Outline;
            }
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
                Reset();
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected double PenThickness
        {
            get
            {
                // An empty pen counts as zero thickness, so it never inflates the geometry.
                return (!this.Pen.IsEmpty) ? this.Pen.Width : 0;
            }
        }

        /// <summary>
        /// Gets additional thickness of geometry.
        /// </summary>
        protected virtual Thickness? GeometryMargin
        {
            get
            {
                // Null by default, so there is no extra inflation unless a subclass supplies a
                // margin.
                return null;
            }
        }

        /// <summary>
        /// Gets a value indicating whether geometry has to be hidden.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool GeometryHidden
        {
            get
            {
                return GeometryProvider.IsGeometryHidden;
            }
        }

        /// <summary>
        /// Gets the transformed geometry.
        /// </summary>
        Path Geometry
        {
            get
            {
                // Built once per Reset; later changes to the bounds or pen are not picked up until
                // Reset clears the cache.
                if (this.geometry == null)
                {
                    bool changed = false;
                    Rect b = this.Bounds;

                    // Pen expands bounds of geometry by thickness / 2
                    if (this.PenOutset && PenThickness > 0)
                    {
                        changed = true;
                        // A pen 4 wide gives an inflation of 2.
                        b = Rect.Inflate(b, this.PenThickness / 2);
                    }

                    Thickness? margin = this.GeometryMargin;
                    if (margin != null)
                    {
                        changed = true;
                        b = Rect.Inflate(b, margin.GetValueOrDefault());
                    }

                    Matrix m;
                    // When the rect was inflated, the matrix is rebuilt from the inflated rect and
                    // Bounds together with rotation and flips; otherwise the shape's own
                    // rotate/flip matrix is reused.
                    if (changed)
                    {
                        m = FormattedDrawingObject.CreateScaleTranslateMatrix(b, this.Bounds) *
                            FormattedDrawingObject.CreateRotateFlipMatrix(b, Rotation, FlipHorizontal, FlipVertical, LeftShapePosition, TopShapePosition);
                    }
                    else
                    {
                        m = RotateFlipMatrix;
                    }

                    this.geometry = this.GeometryProvider.Geometry.SetTransform(m);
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
                    // The clip geometry ignores pen outset and margin inflation and applies only
                    // rotation and flips.
                    this.clipGeometry = this.GeometryProvider.Geometry.SetTransform(RotateFlipMatrix);
                }
                return this.clipGeometry;
            }
        }

        /// <summary>
        /// Implements calculate bounds behaviour of formatted shape.
        /// </summary>
        protected sealed override Rect CalculateRenderBounds()
        {
            // Render bounds come from the inflated geometry and the outline pen, so they include
            // any outset stroke.
            var geometry = Geometry;
            return geometry.GetRenderBounds(Pen);
        }

        /// <summary>
        /// Renders the geometry.
        /// </summary>
        protected void RenderGeometry(DrawingContext drawingContext, bool outline, bool fill)
        {
            RenderGeometry(drawingContext, this.Geometry, outline, fill);
        }

        /// <summary>
        /// Renders the geometry.
        /// </summary>
        protected void RenderGeometry(DrawingContext drawingContext, Path pathGeometry, bool outline, bool fill)
        {
            // Hidden geometry becomes null, a false outline flag becomes an empty pen and a false
            // fill flag becomes an empty color; the private overload skips each of these.
            RenderGeometry(drawingContext, this.GeometryHidden ? null : pathGeometry, outline ? this.Drawing.Outline : Pen.Empty, fill ? this.Drawing.Fill : Color.Empty);
        }

        /// <summary>
        /// Renders the geometry.
        /// </summary>
        private static void RenderGeometry(DrawingContext drawingContext, Path geometry, Pen outline, Color color)
        {
            // Nothing is drawn when the geometry is missing or empty, or when there is neither a
            // pen nor a color.
            if (geometry == null || geometry.IsEmpty) return;
            if (outline.IsEmpty && color.IsEmpty) return;
            // Push and Pop bracket the draw so its state stays local to this call.
            drawingContext.Push();
            if (!color.IsEmpty || !outline.IsEmpty)
                drawingContext.DrawPath(color, outline, geometry);
            drawingContext.Pop();
        }
    }
}
