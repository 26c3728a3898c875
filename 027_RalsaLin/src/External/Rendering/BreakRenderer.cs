// A break takes no room and ends the area.
using External.Rendering.DocumentObjectModel;
using RalsaLin.Drawing;

namespace External.Rendering
{
    /// <summary>
    /// Formats a page or column break: an empty render info at the top of what is left of the
    /// area, marked so that the formatter goes on in the next area.
    /// </summary>
    internal sealed class BreakRenderer : Renderer<Break, BreakRenderInfo, BreakFormatInfo>
    {
        public override LayoutInfo InitialLayoutInfo
            => new LayoutInfo { PageColumnBreak = BreakType };

        private BlockBreakType BreakType
            => DocumentElement.IsPageBreak ? BlockBreakType.Page : BlockBreakType.Column;

        public override void Format(Area area, BreakFormatInfo previousFormatInfo)
        {
            var renderInfo = new BreakRenderInfo(DocumentElement);
            renderInfo.LayoutInfo.ContentArea = new Rectangle(area.X, area.Y, 0, 0);
            renderInfo.LayoutInfo.PageColumnBreak = BreakType;
            RenderInfo = renderInfo;
        }

        /// <summary>
        /// A break draws nothing.
        /// </summary>
        public override void Render(DrawingContext drawingContext)
        {
        }
    }

    internal sealed class BreakRenderInfo : RenderInfo<Break, BreakFormatInfo>
    {
        public BreakRenderInfo(Break breakElement)
            : base(breakElement)
        {
        }
    }
}
