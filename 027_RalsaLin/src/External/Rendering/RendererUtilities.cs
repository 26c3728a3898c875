using System.Collections.Generic;
using External.Rendering.DocumentObjectModel;
using External.Rendering.DocumentObjectModel.Shapes;
using External.Rendering.DocumentObjectModel.Shapes.GeometryProviders;
using RalsaLin.Drawing;

namespace External.Rendering
{
    /// <summary>
    /// Small pieces the renderers share: tab leaders and the separator line above notes.
    /// </summary>
    internal static class RendererUtilities
    {
        /// <summary>
        /// Width of the line drawn above footnotes and endnotes (two inches, as word processors draw it).
        /// </summary>
        public const double NoteSeparatorWidth = 144;

        /// <summary>
        /// Marks the paragraphs that hold a note separator.
        /// </summary>
        private static readonly object NoteSeparatorTag = new object();

        /// <summary>
        /// The text repeated to fill the space of a tab with a leader; null for a blank tab.
        /// </summary>
        public static string ConvertTabLeaderToString(TabLeader leader)
        {
            switch (leader)
            {
                case TabLeader.Dots:
                    return ".";
                case TabLeader.Dashes:
                    return "-";
                case TabLeader.Lines:
                case TabLeader.Heavy:
                    return "_";
                default:
                    return null;
            }
        }

        /// <summary>
        /// The format of the paragraph that holds a note separator: the document's default
        /// format with no spacing, single line spacing and no indents.
        /// </summary>
        public static ParagraphFormat GetDefaultSeparatorFormat(ParagraphFormat defaultFormat)
        {
            var format = new ParagraphFormat();
            if (defaultFormat != null)
            {
                format.Font = defaultFormat.Font;
                format.ParagraphMarkFont = defaultFormat.ParagraphMarkFont;
                format.RightToLeft = defaultFormat.RightToLeft;
            }

            format.SpaceBefore = 0;
            format.SpaceAfter = 0;
            format.LineSpacingRule = LineSpacingRule.Single;
            return format;
        }

        /// <summary>
        /// Puts a separator paragraph into the notes' elements: first for footnotes, last (before
        /// the endnotes that follow) for endnotes.
        /// </summary>
        public static void InsertNoteSeparator(DocumentElements elements, bool isEndnote)
        {
            // A note formatted again keeps the one separator it got the first time.
            var present = isEndnote ? elements.Last : elements.First;
            if (present is Paragraph presentParagraph && ReferenceEquals(presentParagraph.Tag, NoteSeparatorTag))
                return;

            var document = (elements.Container as DocumentObject)?.GetAncestor<Document>();
            var paragraph = new Paragraph
            {
                Format = document?.DefaultSeparatorFormat ?? GetDefaultSeparatorFormat(null),
                Tag = NoteSeparatorTag,
            };
            paragraph.Elements.Add(CreateSeparatorShape(NoteSeparatorWidth));

            if (isEndnote)
                elements.AddLast(paragraph);
            else
                elements.AddFirst(paragraph);
        }

        /// <summary>
        /// Puts a separator line and a line break before the given leaf, so that the leaf starts
        /// the line below the separator.
        /// </summary>
        public static void InsertNoteSeparatorShape(ParagraphElements elements, ParagraphElement before, double areaWidth)
        {
            // A paragraph formatted again keeps the one separator it got the first time.
            if (before?.Previous is Character && before.Previous.Previous is NoteSeparatorShape)
                return;

            var shape = CreateSeparatorShape(System.Math.Min(NoteSeparatorWidth, areaWidth));
            var lineBreak = new Character(SymbolName.LineBreak);
            if (before == null)
            {
                elements.AddLast(shape);
                elements.AddLast(lineBreak);
            }
            else
            {
                elements.AddBefore(before, shape);
                elements.AddBefore(before, lineBreak);
            }
        }

        /// <summary>
        /// The line drawn above notes.
        /// </summary>
        private sealed class NoteSeparatorShape : Shape
        {
        }

        private static Shape CreateSeparatorShape(double width)
        {
            var shape = new NoteSeparatorShape
            {
                Size = new Size(width, 0),
                Outline = new Pen(Colors.Black, 0.5),
            };
            shape.SetGeometryProvider(() => new GeometryProvider(new LineGeometryCalculator(new Dictionary<string, double>())));
            return shape;
        }
    }
}
