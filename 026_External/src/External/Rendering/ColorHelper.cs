/*
 * Converts a document-model Color to a drawing XColor by passing on its inner Color value.
 */
using External.Drawing;
using External.Rendering.DocumentObjectModel;
namespace External.Rendering
{
    internal static class ColorHelper
    {
        public static XColor ToXColor(Color color) => new XColor(color.Color);
    }
}
