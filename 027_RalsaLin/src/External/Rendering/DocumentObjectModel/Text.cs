using System.Globalization;
using External.Rendering.Hyphenation;
using RalsaLin.Characters;
using RalsaLin.Drawing;

namespace External.Rendering.DocumentObjectModel
{
    /// <summary>
    /// Represents a single run of text, which can have different formatting from other text fragments in a paragraph.
    /// </summary>
    internal sealed class Text : ParagraphElementLeaf
    {
        // NOTE: Do not optimizing Text class to primitive string.
        // Text elements are removed, inserted or duplicated very often.

        public bool IsBreakBefore { get; private set; }
        /// <summary>
        /// Content is passed on as given. A null content is not rejected here.
        /// </summary>
        public Text(string content, bool isBreakBefore)
        {
            this.content = content;
            IsBreakBefore = isBreakBefore;
        }
        string content;

        /// <summary>
        /// Gets or sets the content of the text.
        /// </summary>
        public string Content
        {
            get { return content; }
            set { content = value; }
        }

        /// <summary>
        /// Gets the content of the text.
        /// </summary>
        public override string ToString()
        {
            return Content;
        }

        /// <summary>
        /// True for characters in the OtherLetter category that are not strong right-to-left,
        /// because right-to-left scripts would otherwise count as East Asian width.
        /// </summary>
        public static bool IsEastAsianChar(string text, int position)
        {
            // Right-to-left text may also be OtherLetter but should not participate into
            // EastAsianWidth calculations.
            return char.GetUnicodeCategory(text[position]) == UnicodeCategory.OtherLetter &&
                !CharacterInfo.IsRtlStrong(text, position);
        }

        public Text PreviousText { get; set; }

        public Text NextText { get; set; }

        public BidiClass BidiClass { get; set; }

        public override ParagraphRenderer.FormatResult Format(ParagraphRenderer renderer)
        {
            return renderer.FormatText(this);
        }

        public override void Render(ParagraphRenderer renderer, DrawingContext drawingContext)
        {
            renderer.RenderText(drawingContext, this);
        }

        public override double MeasureWidth(ParagraphRenderer renderer)
        {
            return renderer.MeasureText(this);
        }

        public override bool AppendWordPart(Hyphenator hyphenator)
        {
            return hyphenator.AppendText(this);
        }
    }
}
