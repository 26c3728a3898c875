/*
 * Supplies fallback shape behaviour for GeometryProvider: no geometry path, an empty text
 * rectangle, and a shape size equal to the text size.
 */
using System.Windows.Media;

namespace External.Rendering.DocumentObjectModel.Shapes
{
    using Colors = External.Drawing.Colors;

    using External.Drawing;
    using Point = System.Windows.Point;
    using Rect = System.Windows.Rect;
    using Size = System.Windows.Size;

    /// <summary>
    /// Provides basic routines to manage the default geometries of the standard shapes.
    /// </summary>
    internal sealed class DefaultGeometryProvider : GeometryProvider
    {
        protected override Rect CalculateTextBounds(PresetGuides guides)
        {
            // A default Rect sits at the origin with zero width and height, whatever the guides
            // hold.
            return new Rect();
        }

        protected override Geometry CalculateGeometry(PresetGuides guides)
        {
            return null;
        }

        protected override Size CalculateSize(Size textSize)
        {
            // The size passes through unchanged, so 50x20 text yields a 50x20 shape.
            return textSize;
        }
    }
}
