/*
 * Picks a direction for an embedded object by finding the nearest glyph elements before and after
 * it in the line, using the element index it was created with as the starting point of both walks.
 */
namespace RalsaLin.Drawing.Text.Formatting
{
    internal readonly struct TextLineEmbeddedObject
    {
        public int ElementIndex { get; }
        public ITextEmbeddedObject EmbeddedObject { get; }

        internal TextLineEmbeddedObject(int elementIndex, ITextEmbeddedObject embeddedObject)
        {
            ElementIndex = elementIndex;
            EmbeddedObject = embeddedObject;
        }

        internal FlowDirection ResolveFlowDirection(TextLine line)
        {
            FlowDirection fdb = ResolveFlowDirectionBefore(line), fda = ResolveFlowDirectionAfter(line);

            if (fda == fdb)
            {
                // Both sides agree; when neither side has glyphs both are the -1 sentinel and the
                // paragraph direction is used instead.
                return fdb >= 0 ? fdb : line.Paragraph.Properties.FlowDirection;
            }

            // When the sides disagree, a left-to-right paragraph prefers the preceding direction
            // and any other prefers the following one, each falling back to the other side when
            // missing; e.g. right-to-left before and left-to-right after, in a left-to-right
            // paragraph, gives right-to-left.
            switch (line.Paragraph.Properties.FlowDirection)
            {
                case FlowDirection.LeftToRight:
                    return fdb < 0 ? fda : fdb;

                default:
                    return fda < 0 ? fdb : fda;
            }
        }

        FlowDirection ResolveFlowDirectionBefore(TextLine line)
        {
            for (int i = ElementIndex - 1; i >= 0; --i)
            {
                var element = line[i];

                if (element.ElementType == TextLineElementType.Glyphs)
                {
                    return element.Glyphs.Properties.FlowDirection;
                }
            }

            // -1 is not a defined direction and marks that no glyph element precedes the object.
            return (FlowDirection)(-1);
        }

        FlowDirection ResolveFlowDirectionAfter(TextLine line)
        {
            for (int i = ElementIndex + 1; i < line.ElementCount; ++i)
            {
                var element = line[i];

                if (element.ElementType == TextLineElementType.Glyphs)
                {
                    return element.Glyphs.Properties.FlowDirection;
                }
            }

            return (FlowDirection)(-1);
        }
    }
}
