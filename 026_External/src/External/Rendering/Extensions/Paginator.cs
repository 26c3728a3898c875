/*
 * Adapts page rendering to WPF's DocumentPaginator so pages can be printed, written to XPS or
 * turned into images. GetPage maps a WPF page number to an internal page and its section, and
 * takes the page size from that section's page setup converted to WPF units. It then draws the
 * page by wrapping a DrawingVisual's DrawingContext in an XGraphics and calling the subclass's
 * RenderPage. The page count is always reported as valid and the asynchronous members do nothing,
 * so all work happens synchronously inside GetPage. The paginator serves as its own document
 * source.
 */
namespace External.Rendering.Extensions
{
  using External.Rendering.DocumentObjectModel;
  using External.Rendering;
  using System.ComponentModel;
  using System.IO.Packaging;
  using System.Windows;
  using System.Windows.Documents;
  using System.Windows.Media;
  using XGraphics = External.Drawing.XGraphics;

  internal abstract class Paginator : System.Windows.Documents.DocumentPaginator, IDocumentPaginatorSource
  {
    protected Paginator(string defaultFileName)
    {
      this.defaultFileName = defaultFileName;
    }

    readonly string defaultFileName;

    public sealed override bool IsPageCountValid
    {
      get { return true; }
    }

    public sealed override Size PageSize
    {
      // Reports the size of the first page in the range; assignments are ignored.
      get { return GetSizeInWpfPoints(this.GetPageSize(this.GetInternalPageNumber(0))); }
      set { }
    }

    public sealed override IDocumentPaginatorSource Source
    {
      get { return this; }
    }

    /// <summary>
    /// Creates a DocumentPage that has a reference to the Visual for pageNumber.
    ///   </summary>
    /// <param name="pageNumber"></param>
    /// <returns></returns>
    public sealed override DocumentPage GetPage(int pageNumber)
    {      
      int internalPageNumber = this.GetInternalPageNumber(pageNumber), sectionIndex = this.GetSectionIndex(internalPageNumber);
      // The size comes from the section's page setup rather than from GetPageSize, and both the
      // bleed box and the content box cover the full page.
      Size size = GetSizeInWpfPoints(new Size((double)this.GetPageSetup(sectionIndex).PageWidth, (double)this.GetPageSetup(sectionIndex).PageHeight));
      Visual pageVisual = this.GetPageVisual(internalPageNumber, size);

      return new DocumentPage(pageVisual, size, new Rect(0.0, 0.0, size.Width, size.Height), new Rect(0.0, 0.0, size.Width, size.Height));
    }

    Visual GetPageVisual(int internalPageNumber, Size pageSize)
    {
      var drawingVisual = new DrawingVisual();
      // Disposing the XGraphics and then the DrawingContext closes the drawing, so the visual is
      // complete when it is returned.
      using (DrawingContext drawingContext = drawingVisual.RenderOpen())
      using (XGraphics gfx = XGraphics.FromDrawingContext(drawingContext, new External.Drawing.XSize(pageSize.Width, pageSize.Height), External.Drawing.XGraphicsUnit.Presentation))
        this.RenderPage(gfx, internalPageNumber);
      return drawingVisual;
    }

    static Size GetSizeInWpfPoints(Size size)
    {
      // Converts each dimension by dividing it by GraphicsUnit.WpfPoint.FactorPoint.
      return new Size(size.Width / GraphicsUnit.WpfPoint.FactorPoint, size.Height / GraphicsUnit.WpfPoint.FactorPoint);
    }

    public sealed override string ToString()
    {
      return this.defaultFileName;
    }
       
    /// <summary>
    /// Returns a 1-based section number for a WPF page number. The printer compares it between
    /// pages to detect a section change and fetch a new print ticket.
    /// </summary>
    public int GetSectionNumber(int pageNumber)
    {
        int ipageNumber = this.GetInternalPageNumber(pageNumber),
            sectionIndex = this.GetSectionIndex(ipageNumber);
        return sectionIndex + 1;
    }

    public sealed override void CancelAsync(object userState)
    {
    }

    public sealed override void ComputePageCount()
    {
    }

    public sealed override void ComputePageCountAsync()
    {
    }

    public sealed override void ComputePageCountAsync(object userState)
    {
    }

    public sealed override void GetPageAsync(int pageNumber)
    {
    }

    public sealed override void GetPageAsync(int pageNumber, object userState)
    {
    }

    protected sealed override void OnComputePageCountCompleted(AsyncCompletedEventArgs e)
    {
    }

    protected sealed override void OnGetPageCompleted(GetPageCompletedEventArgs e)
    {
    }

    protected sealed override void OnPagesChanged(PagesChangedEventArgs e)
    {
    }

    protected abstract int GetInternalPageNumber(int pageNumber);

    protected abstract Size GetPageSize(int internalPageNumber);

    protected abstract void RenderPage(XGraphics gfx, int internalPageNumber);

    protected abstract int GetSectionIndex(int internalPageNumber);

    public abstract PageSetup GetPageSetup(int sectionIndex);
     
    public sealed override bool Equals(object obj)
    {
	    // Paginators are equal only when they are the same instance, and a constant hash code
	    // stays consistent with that.
	    return object.ReferenceEquals(this, obj);
    }

    public sealed override int GetHashCode()
    {
	    return 0;
    }
    #region IDocumentPaginatorSource Members

    System.Windows.Documents.DocumentPaginator IDocumentPaginatorSource.DocumentPaginator
    {
      get { return this; }
    }

    #endregion
  }
}
