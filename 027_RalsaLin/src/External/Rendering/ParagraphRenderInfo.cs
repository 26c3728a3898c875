using External.Rendering.DocumentObjectModel;

namespace External.Rendering
{
  /// <summary>
  /// Render information of a paragraph.
  /// </summary>
  internal sealed class ParagraphRenderInfo : RenderInfo<Paragraph, ParagraphFormatInfo>
  {
    public ParagraphRenderInfo(Paragraph paragraph) : base(paragraph)
    {
    }
  }
}
