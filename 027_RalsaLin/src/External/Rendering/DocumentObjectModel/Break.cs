/*
 * A break element, flagged as a page break or not, whose layout is handled by a BreakRenderer.
 */
using External.Rendering;
namespace External.Rendering.DocumentObjectModel
{
    internal sealed class Break : DocumentElement
    {
        public Break(bool isPageBreak)
            => IsPageBreak = isPageBreak;

        public bool IsPageBreak { get; }

        public override Renderer CreateRenderer()
            => new BreakRenderer();
    }
}
