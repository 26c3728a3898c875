/*
 * A paragraph leaf for a tab that holds an alignment, a leader and a positioning base, and hands
 * its own formatting and drawing to the paragraph renderer's alignment-tab methods. It measures as
 * zero width and never joins a word, so the hyphenation word scan stops at it.
 */
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Font;

namespace External.Rendering.DocumentObjectModel
{
    internal sealed class AlignmentTab : ParagraphElementLeaf
    {
        private readonly TabAlignment alignment;
        private readonly TabLeader leader;
        private readonly TabPositioningBase relativeTo;
        public AlignmentTab(TabAlignment alignment, TabLeader leader, TabPositioningBase relativeTo)
        {
            this.alignment = alignment;
            this.leader = leader;
            this.relativeTo = relativeTo;
        }
        public TabAlignment Alignment => this.alignment;
        public TabLeader Leader => this.leader;
        public TabPositioningBase RelativeTo => this.relativeTo;
        public bool Skip { get; set; }

        public override ParagraphRenderer.FormatResult Format(ParagraphRenderer renderer)
        {
            return renderer.FormatAlignmentTab(this);
        }

        public override void Render(ParagraphRenderer renderer, DrawingContext drawingContext)
        {
            renderer.RenderAlignmentTab(drawingContext, this);
        }

        public override double MeasureWidth(ParagraphRenderer renderer)
        {
            return 0;
        }

        /// <summary>
        /// Returning false ends the Hyphenator's word-gathering loop at this tab, so text on either
        /// side of it is treated as separate words.
        /// </summary>
        public override bool AppendWordPart(Hyphenation.Hyphenator hyphenator)
        {
            return false;
        }
    }
}
