/*
 * Exposes a page range of a rendered document to the Paginator base. It translates zero-based page
 * numbers into the renderer's 1-based page numbers, reads page sizes from the formatted document's
 * page setups, and hands drawing to the DocumentRenderer.
 */
namespace External.Rendering.Extensions
{
  using External.Drawing;
  using External.Rendering.DocumentObjectModel;
  using External.Rendering;
  using System.Windows;

  internal sealed partial class DocumentPaginator : Paginator
  {
    readonly DocumentRenderer renderer;
    readonly int fromPage;
    readonly int toPage;
    readonly bool renderDefaultPageColor;

    /// <summary>
    /// Both ends are inclusive, so pages 3 to 5 give a count of 3.
    /// </summary>
    public override int PageCount { get { return this.toPage - this.fromPage + 1; } }

    static DocumentRenderer CreateRenderer(DocumentBuilder builder)
    {
      Document document = builder.Build();
      DocumentRenderer renderer = new DocumentRenderer(document, builder.TypefaceCache, builder.FontDescriptors);
      renderer.PrepareDocument();

      return renderer;
    }

    protected override int GetInternalPageNumber(int pageNumber)
    {
      // Zero-based page 0 maps to fromPage; with fromPage 3, page 2 becomes 5.
      return this.fromPage + pageNumber - 1;
    }

    protected override Size GetPageSize(int internalPageNumber)
    {
      PageSetup pageSetup = this.renderer.FormattedDocument.GetPageSetup(internalPageNumber);
      return new Size((double)pageSetup.PageWidth, (double)pageSetup.PageHeight);
    }

    protected override void RenderPage(XGraphics gfx, int internalPageNumber)
    {
      // When requested, a white page-sized rectangle is drawn first so the page has an opaque
      // background beneath the content.
      if (this.renderDefaultPageColor)
      {
        // draw a page sized rectangle as default page background
        PageSetup pageSetup = this.renderer.FormattedDocument.GetPageSetup(internalPageNumber);
        gfx.DrawRectangle(XBrushes.White, new XRect(0, 0, pageSetup.PageWidth, pageSetup.PageHeight));
      }

      this.renderer.RenderPage(gfx, internalPageNumber, new PageRenderOptions(true));
    }

    protected override int GetSectionIndex(int internalPageNumber)
    {
      return this.renderer.FormattedDocument.GetSectionIndex(internalPageNumber);
    }

    public override PageSetup GetPageSetup(int sectionIndex)
    {
      return this.renderer.document.Sections[sectionIndex].PageSetup;
    }
  }
}
