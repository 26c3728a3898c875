/*
 * Draws one already formatted page at a time into an XGraphics target, and also supplies PDF-only
 * data such as signature placement and outline entries. RenderPage picks the header and footer
 * variant for the page and fills a FieldInfos with the page number, page count and 1-based section
 * number. It then updates line numbering and draws the body clipped to its column area. After that
 * it draws the footer, the header, and last the floating drawings beneath and then above the text.
 * The formattedDocument field must be available before any RenderPage call; the paginator's
 * CreateRenderer runs PrepareDocument right after construction. CurrentPage and printDate keep the
 * values of the most recent RenderPage call.
 */
namespace External.Rendering
{
  using System;
  using System.Collections.Generic;
  using System.Diagnostics;
  using External.Drawing;
  using External.Fonts;
  using External.Pdf;
  using External.Pdf.DigitalSignatures;
  using External.Rendering.DocumentObjectModel;
  using External.Rendering.DocumentObjectModel.Shapes;
  using External.Rendering.Extensions;
  using External.Rendering.Shapes;

  /// <summary>
  /// Renders a MigraDoc document into an XGraphics instance, usually an XGraphics object
  /// representing a PDF page of a PdfSharp PdfDocument instance.
  /// </summary>
  internal sealed class DocumentRenderer
  {
    /// <summary>
    /// Prepares a MigraDoc Document for being rendered into XGraphics objects.
    /// </summary>
    public DocumentRenderer(Document document, TypefaceCache typefaceCache, FontDescriptorStock fontDescriptors)
    {
      this.document = document;
      this.TypefaceCache = typefaceCache;
      this.FontDescriptors = fontDescriptors;
    }

    /// <summary>
    /// Gets or sets the current page's index.
    /// </summary>
    public int CurrentPage { get; private set; }

    /// <summary>
    /// Gets or sets the print date used to print {DATE} field content. Default is local time when paginating. 
    /// </summary>
    internal System.DateTime printDate;

    /// <summary>
    /// Gets or sets the PDF digital signature used to sign the rendered document. Default is null.
    /// Note that this parameter has not impact on other output formats than PDF.
    /// </summary>
    public PdfDigitalSignatureSettings SignatureSettings
    {
      get { return _pdfDigitalSignatureSettings; }
      set { _pdfDigitalSignatureSettings = value; }
    }
    /// <summary>
    /// Null means the document is not signed; SetSignatureLine asserts that a value has been set.
    /// </summary>
    PdfDigitalSignatureSettings _pdfDigitalSignatureSettings = null;

    /// <summary>
    /// Prepares the document for rendering.
    /// </summary>
    public void PrepareDocument()
    {
      // Preparation runs through a separate task object that is handed this renderer as well as
      // the document.
      PrepareDocumentTask prepareDocumentTask = new PrepareDocumentTask(this.document, this);
      prepareDocumentTask.PrepareDocument();
    }

    /// <summary>
    /// Gets the instance that represents the document after the rendering process. 
    /// </summary>
    public FormattedDocument FormattedDocument
    {
      get { return this.formattedDocument; }
    }

    /// <summary>
    /// Renders a specified page into an XGraphics instance.
    /// </summary>
    public void RenderPage(XGraphics gfx, int page, PageRenderOptions options)
    {
      // Pages are 1-based: valid values run from 1 to PageCount inclusive, so both 0 and PageCount
      // + 1 throw.
      if (page <= 0 || page > this.formattedDocument.PageCount)
        throw new ArgumentOutOfRangeException("page");

      // CurrentPage is updated even when gfx is null, so a caller can move the current page
      // without drawing anything.
      this.CurrentPage = page;
      if (gfx == null)
        return;

      PageSetup pageSetup = this.formattedDocument.GetPageSetup(page);

      // Cached values are reset only when the page setup belongs directly to a Document; any other
      // parent is left alone.
      Document parent = pageSetup.Parent as Document;
      if (parent != null)
        parent.ResetCachedValues();

      FormattedHeaderFooter primaryHeader = this.formattedDocument.GetPrimaryHeader(page);
      FormattedHeaderFooter primaryFooter = this.formattedDocument.GetPrimaryFooter(page);
      FormattedHeaderFooter firstHeader = this.formattedDocument.GetFirstHeader(page);
      FormattedHeaderFooter firstFooter = this.formattedDocument.GetFirstFooter(page);
      FormattedHeaderFooter evenPageHeader = this.formattedDocument.GetEvenPageHeader(page);
      FormattedHeaderFooter evenPageFooter = this.formattedDocument.GetEvenPageFooter(page);

      // Set general field information
      FieldInfos fieldInfos = new FieldInfos();
      fieldInfos.PageNumber = page;
      fieldInfos.NumPages = this.formattedDocument.PageCount;

      // Section is stored 1-based, so section index 0 becomes 1.
      SectionPage sectionPage = this.formattedDocument.GetSectionPage(page);
      fieldInfos.Section = sectionPage.Section.Index + 1;
      // The first page of each section prefers the first-page variants, but only when they have
      // content; otherwise the primary ones stay. Evenness is tested on the absolute page number,
      // not the page within the section. For example, page 4 that is the second page of its
      // section takes the even-page header, which replaces the primary one whenever it is
      // non-null, with no content check.
      if (sectionPage.Page == 1)
      {
        if ((firstHeader != null) && firstHeader.HasContent)
          primaryHeader = firstHeader;
        if ((firstFooter != null) && firstFooter.HasContent)
          primaryFooter = firstFooter;
      }
      else if (page % 2 == 0)
      {
        if (evenPageHeader != null)
          primaryHeader = evenPageHeader;
        if (evenPageFooter != null)
          primaryFooter = evenPageFooter;
      }

      // A PrintDate left at DateTime.MinValue means none was given, so the local time of this call
      // is used for {DATE} fields on this page.
      this.printDate = options.PrintDate;
      if (this.printDate == System.DateTime.MinValue)
        this.printDate = System.DateTime.Now;

      // Caution: the order of the operation is important:
      // Line numbers are set before the content is rendered, and the content
      // is rendered before header and footer.
      this.SetLineNumber(page, fieldInfos, pageSetup);
      this.RenderContent(gfx, fieldInfos, sectionPage.RenderInfos);
      this.RenderHeaderFooter(gfx, fieldInfos, primaryFooter);
      this.RenderHeaderFooter(gfx, fieldInfos, primaryHeader);
      // Floating drawings come last, first the layer beneath the text and then the one in front,
      // so the front layer ends up on top of everything else.
      RenderFloatingDrawings(gfx, fieldInfos, sectionPage.FloatingUnderText, false);
      RenderFloatingDrawings(gfx, fieldInfos, sectionPage.FloatingOverText, true);
    }

    /// <summary>
    /// Updates line numbers in the formatted document before the page is drawn; nothing happens
    /// when the scheme has no starting paragraph. A start on an earlier page (Page not -1) seeds
    /// the context with its line number and ends the range at that page instead of the current one.
    /// Section reset numbers pages 1 to that end, passing the section number when one is set and
    /// using the overload without it otherwise. Any reset kind other than Section or Page numbers
    /// the same range with no section number.
    /// </summary>
    void SetLineNumber(int page, FieldInfos fieldInfos, PageSetup pageSetup)
    {
      ParagraphInfo startingFrom = pageSetup.LineNumberingScheme.LineNumberingStart;
      if (startingFrom != null)
      {
        LineNumberContext context = new LineNumberContext();
        int lastPage = page;
        if (startingFrom.Page != -1 && startingFrom.Page < page)
        {
          context.StartLineNumber = startingFrom.LineNumber;
          lastPage = startingFrom.Page;
        }

        if (pageSetup.LineNumberingScheme.Reset == LineNumberReset.Section)
        {
          if(fieldInfos.Section != null)
          {
            this.formattedDocument.SetLineNumber(context, 1, lastPage, (int)fieldInfos.Section);
          }
          else
          {
            this.formattedDocument.SetLineNumber(context, 1, lastPage);
          }
        }

        else if (pageSetup.LineNumberingScheme.Reset == LineNumberReset.Page)
        {
          // Page reset uses two contexts. A separate section context walks pages 1 to the current
          // page, and the shared context covers the current page to the end page. The section
          // context then continues from 0 to sectionTillPage, which falls back to the last page
          // index when GetNextSectionPageIndex returns a negative value.
          LineNumberContext sectionContext = new LineNumberContext();
          int sectionTillPage = this.formattedDocument.GetNextSectionPageIndex(page-1);
          if(sectionTillPage < 0)
            sectionTillPage = this.formattedDocument.PageCount - 1;
          this.formattedDocument.SetLineNumber(sectionContext, 1, page, (int)fieldInfos.Section);
          this.formattedDocument.SetLineNumber(context, page, lastPage, (int)fieldInfos.Section);
          this.formattedDocument.SetLineNumber(sectionContext, 0, sectionTillPage, (int)fieldInfos.Section);
        }
        else
        {
          this.formattedDocument.SetLineNumber(context, 1, lastPage);
        }
      }
    }

    /// <summary>
    /// Formats and draws one header or footer; a null argument draws nothing. A fresh
    /// CalcAndRenderInfo is built on every call and carries this page's FieldInfos, so page and
    /// section fields resolve for the current page. The text frame is formatted to the area size
    /// and left indent before Render is called.
    /// </summary>
    void RenderHeaderFooter(XGraphics graphics, FieldInfos fieldInfos, FormattedHeaderFooter formattedHeaderFooter)
    {
      if (formattedHeaderFooter != null)
      {
        CalcAndRenderInfo cari = new CalcAndRenderInfo();
        cari.Document = this.formattedDocument.DocumentObjectModel;
        cari.Tracer = this.formattedDocument.Tracer;
        cari.RenderInfo = new RenderInfo();
        cari.FieldInfos = fieldInfos;
        cari.FontStock = null;
        cari.LayoutInfo = new LayoutInfo();
        cari.ShowInvisible = this.formattedDocument.ShowInvisibleObjects;
        cari.GenerateInfo = true;

        TextFrame textFrame = new TextFrame(graphics, cari, this.TypefaceCache);
        textFrame.Format(formattedHeaderFooter.Area.Size, formattedHeaderFooter.LeftIndent);
        textFrame.Render();
      }
    }

    /// <summary>
    /// Draws the page body in two passes. The first pass visits the document objects of every
    /// render info, shapes included, so field values are bound before anything is drawn. The second
    /// pass draws only the non-shape entries inside one shared clip rectangle.
    /// </summary>
    void RenderContent(XGraphics gfx, FieldInfos fieldInfos, RenderInfo[] renderInfos)
    {
      foreach (RenderInfo renderInfo in renderInfos)
      {
        // Render content of column frames.
        ShapeRenderInfo sri = renderInfo as ShapeRenderInfo;
        if (sri != null)
        {
          Rendering.Shapes.FormattedDrawingObject formattedShape = sri.LayoutInfo as Rendering.Shapes.FormattedDrawingObject;

          // Only render partial content of floating shapes on their own page.
          Debug.Assert(sri.StartingRenderInfo == sri && sri.NumberOfCompleteRenderInfos == 1 || sri.StartingRenderInfo != sri);

          if (formattedShape != null && formattedShape.Area.Left < 0)
            renderInfo.VisitDocumentObjects(fieldInfos.CopyWithIgnoredDocumentObject(renderInfo.LayoutInfo.Element)); // Shape was partitioned into two pages so field information that depends on the page should be ignored.
          else
            renderInfo.VisitDocumentObjects(fieldInfos);
        }
        else
          renderInfo.VisitDocumentObjects(fieldInfos);
      }

      RenderInfo[] renderInfosExceptForShapes = System.Array.FindAll<RenderInfo>(renderInfos, delegate(RenderInfo candidate) { return !(candidate is ShapeRenderInfo); });
      // Whether the body is drawn depends only on the first non-shape entry: if its content height
      // is 0.001 or less, every non-shape entry is skipped.
      if (renderInfosExceptForShapes.Length > 0 && renderInfosExceptForShapes[0].LayoutInfo.ContentArea.Height > 0.001) // smaller than 0.001mm -> empty container -> no display
      {
        // The saved state brackets the clip set below; Restore undoes it so it does not cut off
        // the header, footer or drawings rendered afterwards.
        External.Drawing.XGraphicsState state = gfx.Save();

        XUnit left = renderInfosExceptForShapes[0].LayoutInfo.Left;
        XUnit top = renderInfosExceptForShapes[0].LayoutInfo.ContentArea.Y;
        XUnit width = renderInfosExceptForShapes[0].LayoutInfo.Width;
        XUnit height = renderInfosExceptForShapes[0].LayoutInfo.ContentArea.Height;
        // Left, top and width come from the first entry, and the height grows to reach the lowest
        // bottom of any later entry. Example: a first entry at Y 100 with height 200 and a second
        // at Y 100 with height 350 give a bottom of 450 > 300, so the height becomes 350.
        for (int idx = 1; idx < renderInfosExceptForShapes.Length; ++idx)
        {
          XUnit bottom = renderInfosExceptForShapes[idx].LayoutInfo.ContentArea.Y + renderInfosExceptForShapes[idx].LayoutInfo.ContentArea.Height;
          if (bottom > top + height)
            height = bottom - top;
        }

        XRect rect = new XRect(left, top, width, height);
        gfx.IntersectClip(rect);

        foreach (RenderInfo renderInfo in renderInfosExceptForShapes)
        {
          XUnit indent = renderInfo.LayoutInfo.Left;
          XUnit offset = renderInfo.LayoutInfo.ContentArea.Y;

          // Each entry gets its own container at its left edge and content top, and its width is
          // capped at what remains of the clip width. For example, a clip width of 500 and an
          // indent of 300 limit a 400-wide entry to 200.
          External.Drawing.XGraphicsContainer container = gfx.BeginContainer(indent, offset, Math.Min(renderInfo.LayoutInfo.ContentArea.Width, width - indent), renderInfo.LayoutInfo.ContentArea.Height);
          renderInfo.Render(gfx);
          gfx.EndContainer(container);
        }
        gfx.Restore(state);
      }
    }

    /// <summary>
    /// Draws each floating drawing in its own saved graphics state, clipped to its content area.
    /// The flag is handed to the render info, so the same code serves both the under-text and the
    /// over-text layer.
    /// </summary>
    void RenderFloatingDrawings(XGraphics gfx, FieldInfos fieldInfos, IEnumerable<Rendering.Shapes.FormattedDrawingObject> floatingDrawings, bool renderDrawingsInFrontOfText)
    {
      foreach (Rendering.Shapes.FormattedDrawingObject drawing in floatingDrawings)
      {
        // Line-anchored vertical positions and column-anchored horizontal positions are turned
        // into preferred absolute positions from their offsets to the anchor before drawing.
        if (drawing.VerticalRelativeTo == RelationVertical.Line)
          drawing.PreferredAbsoluteVerticalPosition = drawing.TopRelativeToAnchor;
        if (drawing.HorizontalRelativeTo == RelationHorizontal.Column)
          drawing.PreferredAbsoluteHorizontalPosition = drawing.LeftRelativeToAnchor;

        External.Drawing.XGraphicsState state = gfx.Save();

        XUnit indent = 0;
        Shape shape = drawing.LayoutInfo.Element as Shape;
        if (shape != null)
        {
          // A centered shape is indented by half the free width, so a content width of 400 and a
          // shape width of 100 give an indent of 150. Every other position keeps indent 0.
          if (shape.Left == ShapePosition.Center)
            indent = (drawing.RenderInfo.LayoutInfo.ContentArea.Width - drawing.RenderInfo.LayoutInfo.Width) / 2;
        }

        XUnit left = drawing.RenderInfo.LayoutInfo.Left;
        XUnit top = drawing.RenderInfo.LayoutInfo.ContentArea.Y;
        XUnit width = drawing.RenderInfo.LayoutInfo.ContentArea.Width;
        XUnit height = drawing.RenderInfo.LayoutInfo.ContentArea.Height;

        XRect rect = new XRect(left, top, width, height);
        gfx.IntersectClip(rect);

        External.Drawing.XGraphicsContainer container = gfx.BeginContainer(drawing.RenderInfo.LayoutInfo.Left + indent, drawing.RenderInfo.LayoutInfo.ContentArea.Y, drawing.RenderInfo.LayoutInfo.ContentArea.Width, drawing.RenderInfo.LayoutInfo.ContentArea.Height);
        // Fields are visited, and the indent and layer flag are set, before Render so that this
        // call's values are in place when drawing happens.
        drawing.RenderInfo.VisitDocumentObjects(fieldInfos);
        drawing.RenderInfo.IndentContent = indent;
        drawing.RenderInfo.RenderDrawingsUponText = renderDrawingsInFrontOfText;
        drawing.RenderInfo.Render(gfx);
        gfx.EndContainer(container);

        gfx.Restore(state);
      }
    }

    /// <summary>
    /// Gets the document objects that are rendered on a given page.
    /// </summary>
    public DocumentObject[] GetDocumentObjectsFromPage(int page)
    {
      return this.formattedDocument.GetDocumentObjectsFromPage(page);
    }

    /// <summary>
    /// Copies the image, placement and caption of a formatted signature line into
    /// SignatureSettings, which must already be set. The visual area is built from the line's area
    /// together with the PDF page height.
    /// </summary>
    internal void SetSignatureLine(Rendering.Shapes.FormattedDrawingObject formattedSignatureLine, PdfPage pdfPage)
    {
      Debug.Assert(this.SignatureSettings != null);

      this.SignatureSettings.Image = formattedSignatureLine.SignatureImage;
      this.SignatureSettings.VisualArea = new PdfRectangle(formattedSignatureLine.SignatureLine.Area, pdfPage.Height);
      // Caption and text style are taken only when the document object is a SignatureLine;
      // otherwise only the image and area are set.
      var signLine = formattedSignatureLine.DocumentObject as SignatureLine;
      if (signLine != null)
      {
        this.SignatureSettings.Text = signLine.Text.Text;
        if (!string.IsNullOrEmpty(signLine.Text.Style))
          this.SignatureSettings.TextStyle = signLine.Document.Styles[signLine.Text.Style].Font;
        else
          this.SignatureSettings.TextStyle = signLine.Document.Styles[StyleNames.Normal].Font;
        // The style's font is cloned before its size may be reduced, so the reduction lands on the
        // copy held in the settings.
        this.SignatureSettings.TextStyle = this.SignatureSettings.TextStyle.Clone();
        // Font size is capped at three times the line width value; a width of 2 caps a 10-point
        // font at 6 points.
        if (new XUnit(this.SignatureSettings.TextStyle.Size) > signLine.LineFormat.Width * 3)
          this.SignatureSettings.TextStyle.Size = Unit.FromPoint(signLine.LineFormat.Width.Value * 3);
      }
    }

    /// <summary>
    /// Adds an outline entry with the given level below the last outline entry of the level above.
    /// </summary>
    internal void AddOutline(int level, string title, PdfPage destinationPage)
    {
      Debug.Assert(level <= 4, "MigraDoc doesn't go deeper than level 4");
      Debug.Assert(destinationPage != null, "Destination page of DocumentObject is missing. Bookkeeping error.");

      var outlines = destinationPage.Owner.Outlines;
      // Starting from the document's top-level outlines, the loop steps level - 1 times into the
      // children of the last entry. It stops early at an empty collection, which places the entry
      // at a shallower level. Example: for level 3 with top entries A and B, where B has child C,
      // the entry is added under C; if B had no children it would be added under B.
      for (int currentLevel = 1; currentLevel < level && outlines.Count > 0; currentLevel++)
        outlines = outlines[outlines.Count - 1].Outlines;
      outlines.Add(title, destinationPage, true);
    }

    /// <summary>
    /// Shared with the builder that created this renderer and passed to each header or footer
    /// TextFrame.
    /// </summary>
    public TypefaceCache TypefaceCache { get; private set; }

    public XFont DefaultXFont { get; internal set; }

    public FontDescriptorStock FontDescriptors
    {
      get { return this.fontDescriptors; }
      set { this.fontDescriptors = value; }
    }
    FontDescriptorStock fontDescriptors;

    internal Document document;

    /// <summary>
    /// Holds the result of preparation; FormattedDocument, RenderPage and
    /// GetDocumentObjectsFromPage all read it.
    /// </summary>
    internal FormattedDocument formattedDocument;
  }
}
