namespace External.Rendering.DocumentObjectModel.Shapes
{
    using System;
    using System.Windows.Media;

    using Colors = RalsaLin.Drawing.Colors;
    using Point = System.Windows.Point;
    using Rect = System.Windows.Rect;
    using Size = System.Windows.Size;

    /// <summary>
    /// Provides base routines to manage some aspects of auto height shape geometries.
    /// </summary>
    internal abstract partial class GeometryProvider
    {
        #region Properties

        /// <summary>
        /// Gets or sets the rectangle in which the geometry is drawn.
        /// </summary>
        public Rect Bounds
        {
            get
            {
                // A zero width is treated as "not yet calculated", so a real zero-width rectangle
                // also throws here.
                if (this.bounds.Width == 0)
                    throw new ObjectDisposedException("Calculate the Rectangle, before access it.");
                return this.bounds;
            }
            set
            {
                // Every assignment, even of an unchanged rectangle, calls Reset so derived caches
                // follow the new bounds.
                bounds = value;
                Reset();
            }
        }
        Rect bounds;

        /// <summary>
        /// Gets the text bounds rectangle based on size of the text and shape size.
        /// </summary>
        public Rect TextBounds
        {
            get
            {
                // Stays null until TextSize is set; reading before that throws.
                if (this.textBounds == null)
                    throw new ObjectDisposedException("Calculate the Text Rectangle, before access it.");
                return (Rect)this.textBounds;
            }
        }
        Rect? textBounds;

        /// <summary>
        /// Sets the inner text size of a shape.
        /// </summary>
        public Size TextSize
        {
            // The text size becomes a rectangle at the origin; for example a 100 by 40 size yields
            // guides with l=0, t=0, r=100, b=40.
            set { this.textBounds = CalculateTextBounds(new PresetGuides(new Rect(value))); }
        }

        /// <summary>
        /// Gets the whole geometry of the shape. Geometry cannot be initialized before setting Bounds property.
        /// </summary>
        public Geometry Geometry
        {
            get
            {
                // Nothing shown in this class ever assigns the geometry, so this throws unless a
                // derived class sets it.
                if (this.geometry == null)
                    throw new ObjectDisposedException("Calculate the Geometry, before access it.");
                return this.geometry;
            }
        }
        Geometry geometry;

        /// <summary>
        /// Gets a value indicating whether should hide geometry by determination of fill or outline.
        /// </summary>
        public virtual bool IsGeometryHidden
        {
            get
            {
                // Hidden only when both the outline is absent or invisible and the fill is absent
                // or transparent; a missing format counts as neither.
                return (AutoShapeFormat == null || AutoShapeFormat.LineFormat == null || !AutoShapeFormat.LineFormat.Visible) &&
                       (AutoShapeFormat == null || AutoShapeFormat.background == null || AutoShapeFormat.background.Color == Colors.Transparent);
            }
        }
        #endregion

        #region Methods

        /// <summary>
        /// Derived classes map guide values built from a rectangle to the text area inside the
        /// shape.
        /// </summary>
        protected abstract Rect CalculateTextBounds(PresetGuides guides);

        protected abstract Geometry CalculateGeometry(PresetGuides guides);

        /// <summary>
        /// Derived classes return the shape size needed to hold text of the given size.
        /// </summary>
        protected abstract Size CalculateSize(Size textSize);

        /// <summary>
        /// Calculates a bounds of a geometry determined as its text bounds.
        /// </summary>
        /// <param name="rect">A target rectangle object.</param>
        /// <returns>Calculated text bound.</returns>
        public Rect CalculateTextBounds(Rect rect)
        {
            // Builds the guides from the given rectangle, so the result depends only on that
            // rectangle and not on Bounds.
            var textBounds = CalculateTextBounds(new PresetGuides(rect));

            return textBounds;
        }

        /// <summary>
        /// Reset the geometry cache.
        /// </summary>
        protected virtual void Reset()
        {}

        // Preset guides
        protected sealed class PresetGuides
        {
            /// <summary>
            /// The rectangle is copied once and every guide below is derived from it, so guides
            /// never change afterwards.
            /// </summary>
            public PresetGuides(Rect bounds)
            {
                this.bounds = bounds;
            }

            private readonly Rect bounds;

            public double l { get { return bounds.Left; } }
            public double t { get { return bounds.Top; } }
            public double r { get { return bounds.Right; } }
            public double b { get { return bounds.Bottom; } }
            public double w { get { return bounds.Width; } }
            public double h { get { return bounds.Height; } }

            /// <summary>
            /// For a 200 by 80 rectangle at (10, 20): wd2=100, hd2=40, hc=110, vc=60, ss=80.
            /// </summary>
            public double wd2 { get { return bounds.Width / 2; } }
            public double hd2 { get { return bounds.Height / 2; } }
            public double hc { get { return bounds.Left + wd2; } }
            public double vc { get { return bounds.Top + hd2; } }

            /// <summary>
            /// The shorter side, used to scale features so they fit either dimension.
            /// </summary>
            public double ss { get { return Math.Min(bounds.Width, bounds.Height); } }
        }
        #endregion
    }
}
