/*
 * Fallback shape calculator that GeometryProvider's parameterless constructor uses: the outline,
 * the text area and the box all equal the given rectangle, so no adjust value is ever looked up.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
    using RalsaLin.Drawing;

    internal sealed class DefaultGeometryCalculator : GeometryCalculator
    {
        /// <summary>
        /// Passes an empty dictionary, so any adjust-value lookup in the base class falls back to
        /// its default.
        /// </summary>
        public DefaultGeometryCalculator() : base(new System.Collections.Generic.Dictionary<string, double>())
        {
        }

        public override Rect CalculateTextBounds(PresetGuides guides)
        {
            return new Rect(guides.l, guides.t, guides.w, guides.h);
        }

        public override Path CalculateGeometry(PresetGuides guides)
        {
            // Outline is one rectangle covering exactly the guide box.
            return new Path().Open().AddRectangle(new Rect(guides.l, guides.t, guides.w, guides.h), true, true).Close();
        }

        public override Size CalculateSize(Size textSize)
        {
            // Text fills the whole rectangle, so the shape needs no more room than the text.
            return textSize;
        }
    }
}
