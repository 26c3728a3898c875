/*
 * Holds a shape's bounding box and the calculator for its kind. It caches the text rectangle and
 * outline derived from that box, computing each on first read. Setting Bounds, or setting
 * TextSize, which goes through Bounds, discards both caches, so they always match the current box.
 * Clone shares the calculator and the box but not the caches.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using RalsaLin.Drawing;

    internal sealed class GeometryProvider
    {
        /// <summary>
        /// Fixed at construction and shared with clones.
        /// </summary>
        private readonly GeometryCalculator geometryCalculator;
        private Rect bounds;
        /// <summary>
        /// Nullable so that "not yet computed" can be told apart from a computed rectangle.
        /// </summary>
        private Rect? textBounds;
        private Path geometry;

        public GeometryProvider() : this(new DefaultGeometryCalculator())
        {
        }

        public GeometryProvider(GeometryCalculator geometryCalculator)
        {
            this.geometryCalculator = geometryCalculator;
        }

        /// <summary>
        /// Reached only from the Bounds setter; the next read of either cache recomputes it.
        /// </summary>
        private void Reset()
        {
            textBounds       = null;
            geometry         = null;
        }

        public Rect Bounds
        {
            get
            {
                return bounds;
            }

            set
            {
                // The box is stored before the reset, so the recomputed values use the new bounds.
                bounds = value;
                Reset();
            }
        }

        public Rect TextBounds
        {
            get
            {
                if (!textBounds.HasValue)
                {
                    // Computed from the box at the moment of the first read after a reset.
                    textBounds = CalculateTextBounds(new PresetGuides(bounds));
                }

                return textBounds.GetValueOrDefault();
            }
        }

        public Size TextSize
        {
            // Keeps the top-left corner and takes the size from the calculator. A diamond with 100
            // x 50 text gets a 200 x 100 box, and the caches reset through the Bounds setter.
            set { Bounds = new Rect(bounds.Location, CalculateSize(value)); }
        }

        public Path Geometry
        {
            get
            {
                if (geometry == null)
                {
                    geometry = CalculateGeometry(new PresetGuides(bounds));
                }

                return geometry;
            }
        }

        public bool IsGeometryHidden
        {
            get { return geometryCalculator.IsGeometryHidden; }
        }

        public bool CanHaveZeroWidthOrHeight
        {
            // True only when the calculator is a LineGeometryCalculator.
            get { return geometryCalculator is LineGeometryCalculator; }
        }

        private Rect CalculateTextBounds(PresetGuides guides)
        {
            return geometryCalculator.CalculateTextBounds(guides);
        }

        private Path CalculateGeometry(PresetGuides guides)
        {
            return geometryCalculator.CalculateGeometry(guides);
        }

        private Size CalculateSize(Size textSize)
        {
            return geometryCalculator.CalculateSize(textSize);
        }

        /// <summary>
        /// Works on any rectangle and neither reads nor fills the cache.
        /// </summary>
        public Rect CalculateTextBounds(Rect rect)
        {
            return CalculateTextBounds(new PresetGuides(rect));
        }

        public GeometryProvider Clone()
        {
            // Only the box is copied; the clone computes its own text bounds and outline on first
            // read.
            return new GeometryProvider(geometryCalculator)
                       {
                           bounds = bounds,
                       };
        }
    }
}
