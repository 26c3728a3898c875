/*
 * Marks a named position inside a paragraph. It measures as zero width, hands formatting and
 * drawing to the renderer's bookmark methods, and returns true from AppendWordPart without
 * touching the hyphenator, so it adds no text of its own.
 */
using External.Rendering.Hyphenation;
using RalsaLin.Drawing;

namespace External.Rendering.DocumentObjectModel.Fields
{
    internal sealed class BookmarkField : ParagraphElementLeaf
    {
        public BookmarkField(string name)
        {
            Name = name;
        }

        public string Name { get; }

        public override ParagraphRenderer.FormatResult Format(ParagraphRenderer renderer)
        {
            return renderer.FormatBookmarkField(this);
        }

        public override void Render(ParagraphRenderer renderer, DrawingContext drawingContext)
        {
            renderer.RenderBookmarkField(drawingContext, this);
        }

        public override double MeasureWidth(ParagraphRenderer renderer)
        {
            return 0;
        }

        public override bool AppendWordPart(Hyphenator hyphenator)
        {
            return true;
        }
    }
}
