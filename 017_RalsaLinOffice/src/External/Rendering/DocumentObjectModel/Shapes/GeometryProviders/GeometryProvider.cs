/*
 * Caches a shape's text rectangle and outline for its current bounds, computing each lazily
 * through the wrapped calculator on first read. Setting Bounds, either directly or through
 * TextSize, clears both caches so the next read recomputes them. The parameterless constructor
 * wraps a DefaultGeometryCalculator.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using RalsaLin.Office.Drawing;

    internal sealed class GeometryProvider
    {
        private readonly GeometryCalculator geometryCalculator;

        private Rect bounds;
        /// <summary>
        /// Nullable so an unset cache can be told apart from a zero-sized rectangle.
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

        void Reset()
        {
            textBounds = null;
            geometry = null;
        }

        public Rect Bounds
        {
            get { return bounds; }
            set 
            {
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
                    textBounds = CalculateTextBounds(new PresetGuides(bounds));
                }
                return textBounds.GetValueOrDefault();
            }
        }

        public Size TextSize {
            set {
                // Keeps the current top-left corner and takes the size from the calculator's shape
                // size for this text. Going through Bounds clears both caches.
                Bounds = new Rect(bounds.Location, CalculateSize(value));
            }
        }

        public Path Geometry
        {
            get { 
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
            // This is a type test, so it is true for LineGeometryCalculator and for any class
            // derived from it.
            get { return geometryCalculator is LineGeometryCalculator; }
        }

        
        Rect CalculateTextBounds(PresetGuides guides)
        {
            return geometryCalculator.CalculateTextBounds(guides);
        }
        Path CalculateGeometry(PresetGuides guides)
        {
            return geometryCalculator.CalculateGeometry(guides);
        }
        Size CalculateSize(Size textSize)
        {
            return geometryCalculator.CalculateSize(textSize);
        }

        /// <summary>
        /// Computes text bounds for any rectangle without reading or filling the cache and without
        /// changing Bounds.
        /// </summary>
        public Rect CalculateTextBounds(Rect rect)
        {
            return CalculateTextBounds(new PresetGuides(rect));
        }

        public GeometryProvider Clone()
        {
            // The clone shares the same calculator object and copies the bounds. Its caches start
            // empty and are filled again on demand.
            return new GeometryProvider(this.geometryCalculator)
            {
                bounds = this.bounds
            };
        }
    }
}
