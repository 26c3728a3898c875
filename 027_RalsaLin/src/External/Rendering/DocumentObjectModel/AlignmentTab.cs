/*
 * Alignment tab leaf in a paragraph. It keeps an alignment, a leader and a positioning reference,
 * and hands formatting and drawing to the paragraph renderer's tab-specific methods.
 */
namespace External.Rendering.DocumentObjectModel
{
  internal sealed class AlignmentTab : ParagraphElementLeaf
  {
    public AlignmentTab(TabAlignment alignment, TabLeader leader, TabPositioningBase relativeTo)
    {
      this.alignment = alignment;
      this.leader = leader;
      this.relativeTo = relativeTo;
    }

    public TabAlignment Alignment => alignment;

    public TabLeader Leader => leader;

    public TabPositioningBase RelativeTo => relativeTo;

    public bool Skip { get; set; }

    public override ParagraphRenderer.FormatResult Format(ParagraphRenderer renderer)
    {
      return renderer.FormatAlignmentTab(this);
    }

    public override void Render(ParagraphRenderer renderer, RalsaLin.Drawing.DrawingContext drawingContext)
    {
      renderer.RenderAlignmentTab(drawingContext, this);
    }

    public override double MeasureWidth(ParagraphRenderer renderer)
    {
      // The tab adds no width when measured.
      return 0;
    }

    public override bool AppendWordPart(Hyphenation.Hyphenator hyphenator)
    {
      // Returning false stops the hyphenator's word-gathering loop at this element, so a tab
      // always ends the word being collected.
      return false;
    }

    private readonly TabAlignment alignment;
    private readonly TabLeader leader;
    private readonly TabPositioningBase relativeTo;
  }
}
