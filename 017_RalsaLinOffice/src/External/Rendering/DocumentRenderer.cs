/*
 * Lays out a Document into pages and draws each page onto a drawing surface through the
 * IDocumentPaginator interface. Format must run before anything else, because every page query
 * (count, size, field infos, render infos, headers and footers) reads the FormattedDocument it
 * builds. The paginator members take zero-based page numbers and add one before calling the
 * private RenderPage, which works with one-based pages. RenderPage chooses render options from the
 * renderer context and then draws in a fixed order: page color, page borders, background header
 * and footer, body content, floating drawings, footnotes, front header and footer, and front
 * borders. A lazily built measuring context and one shared FormattedText slot, guarded by
 * FormattedTextDisposer, are exposed for measuring text.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Office;
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Drawing.Imaging;
using RalsaLin.Office.Drawing.Text.Formatting;
using RalsaLin.Office.Pagination;
using External.Rendering.DocumentObjectModel;
using External.Rendering.DocumentObjectModel.Fields;
using External.Rendering.Hyphenation;
using External.Rendering.Shapes;
using Legacy = RalsaLin.Office.Drawing.Legacy;

namespace External.Rendering
{
    internal sealed class DocumentRenderer : IDocumentPaginator
    {
        /// <summary>
        /// Backing field for MeasuringContext; it is filled on first read and never reset
        /// afterwards.
        /// </summary>
        private DrawingContext measuringContext;

        public DrawingContext MeasuringContext
        {
            get
            {
                if (measuringContext == null)
                {
                    // The measuring context supports MeasureString and Close; every drawing member
                    // throws NotSupportedException, so it can only be used for measuring.
                    measuringContext = new MeasuringDrawingContext(this);
                }
                return measuringContext;
            }
        }

        /// <summary>
        /// One FormattedText shared per renderer; SetFormattedText and FormattedTextDisposer decide
        /// who installs it and who clears it.
        /// </summary>
        private FormattedText formattedText;

        public FormattedText FormattedText
        {
            get => formattedText;
            internal set => formattedText = value;
        }

        /// <summary>
        /// Creates a new FormattedText if there is not already one created.
        /// If a new instance needs to be created one will be returned, otherwise the instance will return a disposable that won't do anything.
        /// </summary>
        /// <param name="value">Set it to reuse an existing instance.</param>
        /// <returns>The instance associated with the disposable indicates whether or not it has created a new instance that must be disposed.</returns>
        public FormattedTextDisposer SetFormattedText(FormattedText value = null)
        {
            // An instance is already installed, so this is a nested call: the passed value is
            // ignored and the returned disposer does nothing, leaving the outer caller's instance
            // in place.
            if (formattedText != null)
            {
                return new FormattedTextDisposer(this, false);
            }

            // Only an instance created here is owned. A caller-supplied value is installed too,
            // but its disposer does nothing, so the field keeps that value after disposal and
            // later calls get no-op disposers until FormattedText is set again.
            bool createdNewInstance = value == null;
            if (createdNewInstance)
            {
                value = new FormattedText();
            }
            formattedText = value;
            return new FormattedTextDisposer(this, createdNewInstance);
        }

        public IProgressTracker ProgressTracker { get; }

        public Hyphenator Hyphenator { get; }

        public Document Document { get; }

        public Legacy.TypefaceCache TypefaceCache { get; }

        public ImageSourceMaxSizeCache ImageMaxSizeCache { get; }

        public Win32Font DefaultWin32Font { get; }

        /// <summary>
        /// Null until Format runs; the page members all dereference it.
        /// </summary>
        public FormattedDocument FormattedDocument { get; private set; }

        public Dictionary<NumericFieldBase, FieldInfos> FormattedFields { get; set; }

        public DocumentRenderer(Document document,
            Legacy.TypefaceCache typefaceCache,
            ImageSourceMaxSizeCache imageMaxSizeCache,
            IProgressTracker progressTracker = null,
            Hyphenator hyphenator = null)
        {
            Document = document;
            TypefaceCache = typefaceCache;
            ImageMaxSizeCache = imageMaxSizeCache;
            ProgressTracker = progressTracker;
            // Falls back to a new Hyphenator, so the Hyphenator property is never null.
            Hyphenator = hyphenator ?? new Hyphenator();
            // Computed once here from the document's default font and the given typeface cache.
            DefaultWin32Font = FontHandler.FontToWin32Font(document.DefaultFont, typefaceCache);
        }

        /// <summary>
        /// Performs the formatting to determine the number of pages.
        /// </summary>
        public void Format()
        {
            // Each call replaces the previous layout with a new FormattedDocument.
            FormattedDocument = new FormattedDocument(Document, this);
            FormattedDocument.Format();
        }

        /// <summary>
        /// Renders single page to graphics.
        /// </summary>
        private void RenderPage(DrawingContext drawingContext, DrawingRendererContext drawingRendererContext, int page)
        {
            // An empty page gets nothing at all, not even page color. PageNumber and LineNumber on
            // the renderer context are also left unchanged.
            if (this.FormattedDocument.IsEmptyPage(page))
            {
                // Returning here to make sure the page dont display any other information.
                return;
            }
            drawingRendererContext.PageNumber = page;
            FieldInfos fieldInfos = this.FormattedDocument.GetFieldInfos(page);
            // FieldInfos.section is one-based, hence the minus one when indexing Sections.
            PageSetup pageSetup = Document.Sections[fieldInfos.section - 1].PageSetup;
            // The line number travels across pages on the renderer context; GetLineNumber decides
            // whether it carries on or restarts for this page.
            drawingRendererContext.LineNumber = GetLineNumber(page, drawingRendererContext.LineNumber, pageSetup, fieldInfos);

            // Maps the two context flags to four option sets. Content-only gives content plus
            // header and footer, with or without the default background; otherwise everything is
            // rendered, with or without the default background.
            PageRenderOptions renderOptions = drawingRendererContext.RenderContentOnly
                ? drawingRendererContext.RenderDefaultBackground ? PageRenderOptions.RenderDefaultBackgroundContentHeaderFooter : PageRenderOptions.RenderContentHeaderFooter
                : drawingRendererContext.RenderDefaultBackground ? PageRenderOptions.RenderAll : PageRenderOptions.RenderAllButDefaultBackground;
            PageInfo pageInfo = this.FormattedDocument.GetPageInfo(page);

            // When any table-anchored behind-text drawing is found, the page is first rendered
            // into DrawingContext.CreateNull(drawingContext), with nothing visible drawn, and then
            // rendered again for real. Both passes use identical arguments; only the drawing
            // target differs.
            if (HasAnyTableAnchoredBehindTextFloatingDrawing(pageInfo, page))
            {
                RenderPage(DrawingContext.CreateNull(drawingContext), page, pageInfo, fieldInfos, pageSetup, renderOptions);
            }
            RenderPage(drawingContext, page, pageInfo, fieldInfos, pageSetup, renderOptions);
        }

        /// <summary>
        /// Checks the body first, then the header, then the footer. Header and footer are formatted
        /// lazily and cached on pageInfo, so the later RenderPage call finds them already set. A
        /// null pageInfo gives false.
        /// </summary>
        private bool HasAnyTableAnchoredBehindTextFloatingDrawing(PageInfo pageInfo, int page)
        {
            if (pageInfo != null)
            {
                if (pageInfo.HasAnyTableAnchoredBehindTextFloatingDrawing)
                {
                    return true;
                }

                if (pageInfo.Header == null)
                {
                    pageInfo.Header = this.FormattedDocument.GetFormattedHeader(page);
                }
                if (pageInfo.Header?.HasAnyTableAnchoredBehindTextFloatingDrawing == true)
                {
                    return true;
                }

                if (pageInfo.Footer == null)
                {
                    pageInfo.Footer = this.FormattedDocument.GetFormattedFooter(page);
                }
                if (pageInfo.Footer?.HasAnyTableAnchoredBehindTextFloatingDrawing == true)
                {
                    return true;
                }
            }
            return false;
        }

        private void RenderPage(DrawingContext drawingContext, int page, PageInfo pageInfo, FieldInfos fieldInfos,
            PageSetup pageSetup, PageRenderOptions options)
        {
            // A page color that is set is always painted. With no page color, white is painted
            // only when the options include RenderDefaultBackground. For example,
            // RenderAllButDefaultBackground with an empty PageColor paints nothing, and the target
            // keeps its existing background.
            if (!pageSetup.PageColor.IsEmpty || (options & PageRenderOptions.RenderDefaultBackground) != 0)
            {
                drawingContext.Clear(pageSetup.PageColor.IsEmpty ? Colors.White : pageSetup.PageColor);
            }

            // The header may already be cached by HasAnyTableAnchoredBehindTextFloatingDrawing. A
            // null result is requested again on every call.
            if (pageInfo.Header == null)
            {
                pageInfo.Header = this.FormattedDocument.GetFormattedHeader(page);
            }
            if (pageInfo.Footer == null)
            {
                pageInfo.Footer = this.FormattedDocument.GetFormattedFooter(page);
            }

            // Borders not marked AlwaysDisplayInFront are drawn first, so everything after covers
            // them. The front-marked ones are drawn last.
            if (pageSetup.PageBorders != null && !pageSetup.PageBorders.AlwaysDisplayInFront)
            {
                RenderPageBorders(drawingContext, page, pageSetup.PageBorders, pageSetup);
            }

            /* Background elements */
            bool renderHeader = (options & PageRenderOptions.RenderHeader) == PageRenderOptions.RenderHeader;
            // RenderHeader and RenderFooter are tested as full masks, so all of their bits must be
            // present in the options.
            bool renderFooter = (options & PageRenderOptions.RenderFooter) == PageRenderOptions.RenderFooter;

            (!Document.HeadersInFront && renderHeader ? pageInfo.Header : null).RenderFloatingDrawings(drawingContext, this, fieldInfos, false, null, !Document.FootersInFront && renderFooter ? pageInfo.Footer : null);
            // Background layer: header and footer floating drawings with the false flag, then
            // header text, footer text, and two passes with the true flag. The second of those
            // passes is filtered to drawings that have a PreviousPosition and are not
            // table-anchored behind text. A null header or footer argument leaves that part out.
            if (!Document.HeadersInFront && renderHeader)
            {
                RenderHeaderFooter(drawingContext, pageInfo.Header, fieldInfos);
            }
            if (!Document.FootersInFront && renderFooter)
            {
                RenderHeaderFooter(drawingContext, pageInfo.Footer, fieldInfos);
            }
            (!Document.HeadersInFront && renderHeader ? pageInfo.Header : null).RenderFloatingDrawings(drawingContext, this, fieldInfos, true, null, !Document.FootersInFront && renderFooter ? pageInfo.Footer : null);

            (!Document.HeadersInFront && renderHeader ? pageInfo.Header : null).RenderFloatingDrawings(drawingContext, this, fieldInfos, true, fd => fd.PreviousPosition.HasValue && !fd.IsTableAnchoredBehindText, !Document.FootersInFront && renderFooter ? pageInfo.Footer : null);

            /* Foreground elements */
            pageInfo.RenderFloatingDrawings(drawingContext, this, fieldInfos);

            // Render infos are fetched even when content is not drawn, because the column lines
            // and footnotes below also use them.
            RenderInfo[] renderInfos = this.FormattedDocument.GetRenderInfos(page);
            if ((options & PageRenderOptions.RenderContent) == PageRenderOptions.RenderContent)
            {
                // The page itself serves as both the immediate and the root floating-drawings
                // container for body content.
                RenderContent(drawingContext, renderInfos, fieldInfos, pageInfo, pageInfo);
            }
            // Column separator lines do not depend on the RenderContent option.
            if (pageSetup.LineBetweenColumns)
            {
                RenderLinesBetweenColumns(drawingContext, pageSetup, renderInfos, pageInfo.TextColumnTop);
            }

            // Body floating-drawing passes after content follow the same pattern as the header
            // passes: one pass with the true flag, then the filtered one.
            pageInfo.RenderFloatingDrawings(drawingContext, this, fieldInfos, true);
            pageInfo.RenderFloatingDrawings(drawingContext, this, fieldInfos, true, fd => fd.PreviousPosition.HasValue && !fd.IsTableAnchoredBehindText, null);

            // Footnotes are drawn only when layout reserved a positive height for them.
            if (pageInfo.FormattedFootnotesHeight > 0)
            {
                RenderFootnotes(drawingContext, pageInfo, fieldInfos, renderInfos);
            }

            (Document.HeadersInFront && renderHeader ? pageInfo.Header : null).RenderFloatingDrawings(drawingContext, this, fieldInfos, false, null, Document.FootersInFront && renderFooter ? pageInfo.Footer : null);
            // Front layer, with the same sequence as the background layer but with the in-front
            // flags inverted. So a header or footer is drawn at most once, either behind or in
            // front, and never when its render option is off.
            if (Document.HeadersInFront && renderHeader)
            {
                RenderHeaderFooter(drawingContext, pageInfo.Header, fieldInfos);
            }
            if (Document.FootersInFront && renderFooter)
            {
                RenderHeaderFooter(drawingContext, pageInfo.Footer, fieldInfos);
            }
            (Document.HeadersInFront && renderHeader ? pageInfo.Header : null).RenderFloatingDrawings(drawingContext, this, fieldInfos, true, null, Document.FootersInFront && renderFooter ? pageInfo.Footer : null);

            (Document.HeadersInFront && renderHeader ? pageInfo.Header : null).RenderFloatingDrawings(drawingContext, this, fieldInfos, true, fd => fd.PreviousPosition.HasValue && !fd.IsTableAnchoredBehindText, Document.FootersInFront && renderFooter ? pageInfo.Footer : null);

            // Front-marked borders come last so nothing covers them.
            if (pageSetup.PageBorders != null && pageSetup.PageBorders.AlwaysDisplayInFront)
            {
                RenderPageBorders(drawingContext, page, pageSetup.PageBorders, pageSetup);
            }
        }

        /// <summary>
        /// Continuous restarts only on page 1 (or lower). NewPage restarts on every page.
        /// NewSection restarts on page 1 or when the previous page has a lower section number; for
        /// example, page 5 in section 2 after page 4 in section 1 restarts at LineStartingNumber.
        /// Any other setting keeps the incoming number.
        /// </summary>
        private int GetLineNumber(int page, int lineNumber, PageSetup pageSetup, FieldInfos fieldInfos)
        {
            switch (pageSetup.LineNumberRestartSetting)
            {
                case LineNumberRestartSetting.Continuous:
                    if (page <= 1)
                    {
                        return pageSetup.LineStartingNumber;
                    }
                    else
                    {
                        return lineNumber;
                    }
                case LineNumberRestartSetting.NewPage:
                    return pageSetup.LineStartingNumber;
                case LineNumberRestartSetting.NewSection:
                    if (page > 1)
                    {
                        FieldInfos previousPageFieldInfos = this.FormattedDocument.GetFieldInfos(page - 1);
                        if (previousPageFieldInfos.section < fieldInfos.section)
                        {
                            return pageSetup.LineStartingNumber;
                        }
                        else
                        {
                            return lineNumber;
                        }
                    }
                    else
                    {
                        return pageSetup.LineStartingNumber;
                    }
            }
            return lineNumber;
        }

        private void RenderPageBorders(DrawingContext drawingContext, int page, PageBorders pageBorders, PageSetup pageSetup)
        {
            // No ApplyToFirstPage value means every page gets borders. True limits them to the
            // first page of a section; false skips that first page.
            if (pageBorders.ApplyToFirstPage.HasValue)
            {
                if (pageBorders.ApplyToFirstPage.GetValueOrDefault())
                {
                    if (!this.FormattedDocument.IsFirstPageInSection(page))
                    {
                        return;
                    }
                }
                else
                {
                    if (this.FormattedDocument.IsFirstPageInSection(page))
                    {
                        return;
                    }
                }
            }

            // The area edges are the inner edges of the border lines. Each side's width is then
            // added outward below.
            GetPageBordersArea(page, pageBorders, pageSetup, out double left, out double top, out double right, out double bottom);
            BordersRenderer bordersRenderer = new BordersRenderer(pageBorders);
            double leftWidth = bordersRenderer.GetWidth(BorderType.Left);
            double rightWidth = bordersRenderer.GetWidth(BorderType.Right);
            double topWidth = bordersRenderer.GetWidth(BorderType.Top);
            double bottomWidth = bordersRenderer.GetWidth(BorderType.Bottom);

            // Left and right are widened before top and bottom are drawn, so the horizontal
            // borders span the full outer width. Vertical borders are stretched by the top and
            // bottom widths. Example: left 10, top 20, right 110, bottom 220, all widths 2: the
            // left border runs at x 8 from y 18 for 204; the right border runs at x 110; the top
            // border runs at y 18 from x 8 for 104; the bottom border runs at y 220 from x 8 for
            // 104.
            if (leftWidth > 0d)
            {
                left -= leftWidth;
                bordersRenderer.RenderVertically(drawingContext, BorderType.Left, left, (top - topWidth), (bottom - top + topWidth + bottomWidth));
            }
            if (rightWidth > 0d)
            {
                bordersRenderer.RenderVertically(drawingContext, BorderType.Right, right, (top - topWidth), (bottom - top + topWidth + bottomWidth));
                right += rightWidth;
            }
            if (topWidth > 0d)
            {
                top -= topWidth;
                bordersRenderer.RenderHorizontally(drawingContext, BorderType.Top, left, top, (right - left));
            }
            if (bottomWidth > 0d)
            {
                bordersRenderer.RenderHorizontally(drawingContext, BorderType.Bottom, left, bottom, (right - left));
            }
        }

        private void GetPageBordersArea(int page, PageBorders pageBorders, PageSetup pageSetup, out double left, out double top, out double right, out double bottom)
        {
            // Edge mode ignores the content box. Each rendered side sits its space plus its own
            // width inside the page edge, and a side that is not rendered contributes zero.
            if (pageBorders.MeasureFromEdgeOfPage)
            {
                left = pageBorders.Left.ShouldRender() ? (pageBorders.Left.Space + pageBorders.Left.GetWidth()) : 0d;
                top = pageBorders.Top.ShouldRender() ? (pageBorders.Top.Space + pageBorders.Top.GetWidth()) : 0d;
                right = pageSetup.PageWidth - (pageBorders.Right.ShouldRender() ? (pageBorders.Right.Space + pageBorders.Right.GetWidth()) : 0d);
                bottom = pageSetup.PageHeight - (pageBorders.Bottom.ShouldRender() ? (pageBorders.Bottom.Space + pageBorders.Bottom.GetWidth()) : 0d);
                return;
            }
            // Text mode measures outward from the content box by each rendered side's space. For
            // example, a content box left of 72 with space 4 gives 68, and a 1-wide left border
            // then starts at 67.
            Rect contentBox = this.FormattedDocument.GetPageInfo(page).ContentBox;
            left = (contentBox.Left) - (pageBorders.Left.ShouldRender() ? pageBorders.Left.Space : 0);
            // With SurroundHeader, the top starts from the header distance instead of the content
            // top.
            top = (pageBorders.SurroundHeader ? (double)pageSetup.HeaderDistance : contentBox.Top) - (pageBorders.Top.ShouldRender() ? pageBorders.Top.Space : 0);
            right = (contentBox.Right) + (pageBorders.Right.ShouldRender() ? pageBorders.Right.Space : 0);
            if (pageBorders.SurroundFooter)
            {
                // Reads the footer cached on PageInfo. RenderPage caches it before drawing
                // borders, so the bottom follows the footer's content rectangle when one exists.
                FormattedHeaderFooter footer = this.FormattedDocument.GetPageInfo(page).Footer;
                if (footer != null)
                {
                    bottom = footer.ContentRect.Y + footer.ContentRect.Height;
                }
                else
                {
                    bottom = contentBox.Bottom;
                }
            }
            else
            {
                bottom = contentBox.Bottom;
            }
            // The bottom space is added last so it applies in all three bottom cases.
            bottom += (pageBorders.Bottom.ShouldRender() ? pageBorders.Bottom.Space : 0);
        }

        private void RenderHeaderFooter(DrawingContext drawingContext, FormattedHeaderFooter formattedHeaderFooter, FieldInfos fieldInfos)
        {
            // A null header or footer draws nothing; otherwise it acts as both the immediate and
            // the root floating-drawings container.
            if (formattedHeaderFooter != null)
                RenderContent(drawingContext, formattedHeaderFooter.GetRenderInfos(), fieldInfos, formattedHeaderFooter, formattedHeaderFooter);
        }

        private void RenderContent(DrawingContext drawingContext, RenderInfo[] renderInfos, FieldInfos fieldInfos,
            IFloatingDrawingsContainer floatingDrawingsContainer, IFloatingDrawingsContainer rootFloatingDrawingsContainer)
        {
            // Infos are drawn in array order, so later ones paint over earlier ones.
            foreach (RenderInfo renderInfo in renderInfos)
            {
                Renderer.Render(drawingContext, renderInfo, this, fieldInfos, floatingDrawingsContainer, rootFloatingDrawingsContainer);
            }
        }

        private static void RenderLinesBetweenColumns(DrawingContext drawingContext, PageSetup pageSetup, RenderInfo[] contentInfos, double lineStartY)
        {
            // Zero or one text columns means there are no gaps to draw lines in.
            if (pageSetup.TextColumns.Length <= 1)
            {
                return;
            }

            double maxColumnContentHeight = CalculateMaxColumnContentHeight(pageSetup, contentInfos);

            double left = pageSetup.LeftMargin;
            // Each line sits in the middle of the gap after column i. For example, LeftMargin 72,
            // width 200 and SpaceAfter 20 put the line at x 282, and the next column starts at
            // 292. All lines share the same length, the tallest column's content height.
            for (int i = 0; i < pageSetup.TextColumns.Length - 1; i++)
            {
                // Lines stop at the first following column without content, even if a later column
                // has some.
                if (!DoesColumnHaveContent(i + 1, pageSetup, contentInfos))
                {
                    // If there is not content in the next line, don't render any more lines between columns.
                    break;
                }

                TextColumn textColumn = pageSetup.TextColumns[i];

                double x = left + textColumn.Width + (textColumn.SpaceAfter / 2d);
                // The pen is fixed: black, 1.0 wide, flat caps, miter joins.
                drawingContext.DrawLine(new Pen(Colors.Black, 1.0, PenLineCap.Flat, PenLineJoin.Miter, 10.0, default(DashStyle)), new Point(x, lineStartY), new Point(x, lineStartY + maxColumnContentHeight));

                left += textColumn.Width + textColumn.SpaceAfter;
            }
        }

        /// <summary>
        /// Returns the column height need to completele encapsule the textContent
        /// </summary>
        private static double CalculateMaxColumnContentHeight(PageSetup pageSetup, RenderInfo[] contentInfos)
        {
            // Walks infos in order and only ever moves forward through columns, summing content
            // height plus top and bottom margins per column and keeping the largest sum. For
            // example, column 0 infos of 100 and 50 and a column 1 info of 120 give 150.
            int column = 0;
            double maxHeight = 0.0;
            double currentHeight = 0.0;
            foreach (RenderInfo contentInfo in contentInfos)
            {
                while (!BelongsToColumn(column, pageSetup, contentInfo))
                {
                    // An info that fits no column from the current one onward ends the scan with
                    // the maximum found so far.
                    if ((column + 1) == pageSetup.TextColumns.Length)
                    {
                        return maxHeight;
                    }
                    column++;
                    currentHeight = 0.0;
                }
                currentHeight += contentInfo.LayoutInfo.ContentArea.Height + contentInfo.LayoutInfo.MarginBottom + contentInfo.LayoutInfo.MarginTop;
                if (currentHeight > maxHeight)
                {
                    maxHeight = currentHeight;
                }
            }
            if (currentHeight > maxHeight)
            {
                maxHeight = currentHeight;
            }
            return maxHeight;
        }

        private static bool BelongsToColumn(int columnIndex, PageSetup pageSetup, RenderInfo contentInfo)
        {
            // A column's left edge is LeftMargin plus the width and SpaceAfter of every earlier
            // column.
            double accumulatedWorkWidth = pageSetup.LeftMargin;
            for (int i = 0; i < columnIndex; i++)
            {
                accumulatedWorkWidth += pageSetup.TextColumns[i].Width + pageSetup.TextColumns[i].SpaceAfter;
            }
            // Only the info's X is checked, inclusively against the column's start and end. An X
            // inside the gap between two columns belongs to neither.
            return (contentInfo.LayoutInfo.ContentArea.X >= accumulatedWorkWidth)
                && (contentInfo.LayoutInfo.ContentArea.X <= (accumulatedWorkWidth + pageSetup.TextColumns[columnIndex].Width));
        }

        private static bool DoesColumnHaveContent(int columnIndex, PageSetup pageSetup, RenderInfo[] contentInfos)
        {
            // True as soon as any info starts inside the column.
            foreach (RenderInfo contentInfo in contentInfos)
            {
                if (BelongsToColumn(columnIndex, pageSetup, contentInfo))
                {
                    return true;
                }
            }
            return false;
        }

        private void RenderFootnotes(DrawingContext drawingContext, PageInfo pageInfo, FieldInfos fieldInfos, RenderInfo[] contentInfos)
        {
            // The footnote area starts just below the content when FormatFootnotesBelowContent is
            // set, otherwise at the content box bottom minus the footnote height. Its height is
            // always the formatted footnote height.
            Rect rect = new Rect(pageInfo.ContentBox.X, pageInfo.FormatFootnotesBelowContent ?
                RenderInfo.GetTotalBottom(contentInfos) : /* Draw it right below the content. */
                (pageInfo.ContentBox.Bottom - pageInfo.FormattedFootnotesHeight), /* Draw it at the bottom. */
                pageInfo.ContentBox.Width, pageInfo.FormattedFootnotesHeight);

            // Footnotes stack downward, each one shrinking the remaining area. One taller than
            // what remains is clipped to it and uses all of it. For example, with an area of 60
            // and footnotes of 40 and 30, the second is clipped to 20 and the area ends at 0.
            foreach (RenderInfo[] renderInfos in pageInfo.FormattedFootnotes.Values)
            {
                bool resetIntersectClip = false;
                double footnoteTotalHeight = RenderInfo.GetTotalHeight(renderInfos);
                if (footnoteTotalHeight > rect.Height)
                {
                    resetIntersectClip = true;
                    // Push before IntersectClip, so the matching Pop removes the clip and later
                    // footnotes are not limited by it.
                    drawingContext.Push();
                    drawingContext.IntersectClip(rect);
                    footnoteTotalHeight = rect.Height;
                }

                if (renderInfos != null)
                {
                    Renderer.RenderByInfos(drawingContext, renderInfos, rect.X, rect.Y, this, fieldInfos);
                }

                if (resetIntersectClip)
                {
                    drawingContext.Pop();
                }

                rect.Y += footnoteTotalHeight;
                rect.Height -= footnoteTotalHeight;
            }
        }

        public DocumentObject[] GetDocumentObjectsFromPage(int page)
        {
            RenderInfo[] renderInfos = this.FormattedDocument.GetRenderInfos(page);
            // A page without render infos yields an empty array rather than null.
            int length = renderInfos?.Length ?? 0;
            DocumentObject[] documentObjects = new DocumentObject[length];
            for (int i = 0; i < length; i++)
            {
                // Each slot holds the DocumentElement of the render info at the same index.
                documentObjects[i] = renderInfos[i].DocumentElement;
            }
            return documentObjects;
        }

        #region IDocumentPaginator Members

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IDocumentPaginatorSource IDocumentPaginator.Source => throw new NotSupportedException();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int IDocumentPaginator.PageCount => this.FormattedDocument.PageCount;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IDocumentPaginatorProperties IDocumentPaginator.Properties => Document.DocumentProperties;

        Size IDocumentPaginator.GetPageSize(int pageNumber)
        {
            // The zero-based page number is converted to the one-based page used by
            // FormattedDocument.
            return this.FormattedDocument.GetPageInfo(pageNumber + 1).Size;
        }

        Thickness IDocumentPaginator.GetPageContentPadding(int pageNumber, object rendererContext)
        {
            // Content-only rendering reports NaN padding. The context must be a
            // DrawingRendererContext or the cast throws.
            if (((DrawingRendererContext)rendererContext).RenderContentOnly)
            {
                return Thickness.NaN;
            }

            PageInfo pageInfo = this.FormattedDocument.GetPageInfo(pageNumber + 1);
            Size size = pageInfo.Size;
            Rect contentBox = pageInfo.ContentBox;
            // Padding is the distance from each content box edge to the page edge. For example, a
            // 612-wide page with content from 72 to 540 gives 72 on both sides.
            return new Thickness(contentBox.Left, contentBox.Top, size.Width - contentBox.Right, size.Height - contentBox.Bottom);
        }

        void IDocumentPaginator.RenderPage(int pageNumber, object targetSurface, object rendererContext)
        {
            DrawingRendererContext drawingRendererContext = (DrawingRendererContext)rendererContext;
            // The drawing context is created from the target surface and disposed by the using
            // block. A null context means nothing is drawn.
            using (DrawingContext drawingContext = drawingRendererContext.CreateDrawingContext(targetSurface))
            {
                if (drawingContext == null)
                    return;
                this.RenderPage(drawingContext, drawingRendererContext, pageNumber + 1);
            }
        }

        IPageSetup IDocumentPaginator.GetPageSetup(int pageNumber, IPageSetup currentPageSetup)
        {
            int page = pageNumber + 1;
            // Scans forward from the requested page to the first page with field infos and uses
            // that page's section. Example: pageNumber 2 starts at page 3, and if only page 4 has
            // field infos, its section is used. currentPageSetup is not consulted.
            while (!this.FormattedDocument.HasFieldInfos(page))
            {
                if (this.FormattedDocument.MaxFieldInfosPageNumber < page)
                {
                    // Thrown once the scan passes the last page with field infos. The message
                    // shows the zero-based number that was asked for.
                    throw new IndexOutOfRangeException("Page setup couldn't be found for page " + pageNumber);
                }

                page++;
            }

            int section = this.FormattedDocument.GetFieldInfos(page).section - 1;
            return Document.Sections[section].PageSetup;

        }

        object IDocumentPaginator.GetContext(Type contextType)
        {
            // No context is offered for any type.
            return null;
        }

        #endregion

        /// <summary>
        /// A measuring-only drawing context: text measuring and Close work, and every drawing,
        /// clipping, bookmark, hyperlink, signature and image member throws NotSupportedException.
        /// </summary>
        private sealed class MeasuringDrawingContext : DrawingContext
        {
            private readonly DocumentRenderer documentRenderer;

            internal MeasuringDrawingContext(DocumentRenderer documentRenderer)
            {
                this.documentRenderer = documentRenderer;
            }

            public override Size MeasureString(string text, Win32Font font)
            {
                // Measuring is left to the base DrawingContext unchanged.
                return base.MeasureString(text, font);
            }

            /// <summary>
            /// A measuring context has no page or line, so both throw.
            /// </summary>
            public override int PageNumber { get => throw new NotSupportedException(); }

            public override int LineNumber { get => throw new NotSupportedException(); set => throw new NotSupportedException(); }

            /// <summary>
            /// Closing does nothing, so the cached measuring context stays usable after Close.
            /// </summary>
            public override void Close()
            {
            }

            public override void Clear(Color color)
            {
                throw new NotSupportedException();
            }

            public override void DrawLine(Pen pen, Point point0, Point point1)
            {
                throw new NotSupportedException();
            }

            public override void DrawRectangle(Color color, Pen pen, Rect rectangle)
            {
                throw new NotSupportedException();
            }

            public override void DrawRoundedRectangle(Color color, Pen pen, Rect rectangle, Size radius)
            {
                throw new NotSupportedException();
            }

            public override void DrawEllipse(Color color, Pen pen, Point center, Size radius)
            {
                throw new NotSupportedException();
            }

            public override void DrawPolyline(Pen pen, Point[] points)
            {
                throw new NotSupportedException();
            }

            public override void DrawPolygon(Color color, Pen pen, Point[] points, FillRule fillRule)
            {
                throw new NotSupportedException();
            }

            public override void DrawPie(Color color, Pen pen, Rect rect, double startAngle, double sweepAngle)
            {
                throw new NotSupportedException();
            }

            public override void DrawPath(Color color, Pen pen, Path path)
            {
                throw new NotSupportedException();
            }

            public override void DrawString(string text, Win32Font font, Color color, Rect rectangle, Legacy.StringFormat format)
            {
                throw new NotSupportedException();
            }

            public override void DrawText(FormattedText formattedText, Point origin, double scale = 1)
            {
                throw new NotSupportedException();
            }

            public override void DrawGlyphRun(GlyphRun glyphRun, Point origin)
            {
                throw new NotSupportedException();
            }

            public override void DrawImage(IImageSource imageSource, Rect rectangle)
            {
                throw new NotSupportedException();
            }

            public override void Push()
            {
                throw new NotSupportedException();
            }

            public override void Pop()
            {
                throw new NotSupportedException();
            }

            public override void PrependTransform(Matrix value)
            {
                throw new NotSupportedException();
            }

            public override void IntersectClip(Rect rectangle)
            {
                throw new NotSupportedException();
            }

            public override void IntersectClip(Path path)
            {
                throw new NotSupportedException();
            }

            public override void BeginHyperlink(string path, bool isFile, int pageNumber, string screenTip)
            {
                throw new NotSupportedException();
            }

            public override void EndHyperlink(Rect rectangle)
            {
                throw new NotSupportedException();
            }

            public override bool IsSignatureAnnotation(object drawingSource)
            {
                throw new NotSupportedException();
            }

            public override DrawingContext CreateSignatureDrawingContext(Rect rectangle)
            {
                throw new NotSupportedException();
            }

            public override object SignatureDetached { get => throw new NotSupportedException(); }

            public override bool CreateBookmarksUsingHeadings { get => throw new NotSupportedException(); }

            public override bool CreateBookmarksUsingBookmarks { get => throw new NotSupportedException(); }

            public override void AddBookmark(int level, string title)
            {
                throw new NotSupportedException();
            }

            public override IImageSource GetImageSource(Size size)
            {
                throw new NotSupportedException();
            }

            public override DrawingContext GetImageSourceDrawingContext(IImageSource imageSource)
            {
                throw new NotSupportedException();
            }

            public override void WriteComment(string comment)
            {
                throw new NotSupportedException();
            }
        }

        /// <summary>
        /// Returned by SetFormattedText. Only a disposer built with disposeFormattedText true
        /// disposes the renderer's FormattedText and clears the slot; any other disposer does
        /// nothing.
        /// </summary>
        public struct FormattedTextDisposer : IDisposable
        {
            private readonly DocumentRenderer documentRenderer;
            private readonly bool disposeFormattedText;

            public FormattedTextDisposer(DocumentRenderer documentRenderer, bool disposeFormattedText)
            {
                this.documentRenderer = documentRenderer;
                this.disposeFormattedText = disposeFormattedText;
            }

            public void Dispose()
            {
                // After the slot is cleared, the next SetFormattedText call installs an instance
                // again.
                if (this.disposeFormattedText)
                {
                    documentRenderer.formattedText.Dispose();
                    documentRenderer.formattedText = null;
                }
            }
        }
    }
}
