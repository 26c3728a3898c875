/*
 * Formats a Document into a FormattedDocument and then paints its pages onto drawing contexts,
 * mostly through the IDocumentPaginator members. Those members take zero-based page numbers and
 * add one before calling the private rendering code and FormattedDocument, which work with
 * one-based pages. Format must run before any page query or render call, because every one of them
 * reads FormattedDocument, which stays null until then. Each visible page is painted in layers:
 * background, rear borders, rear headers and footers with their floating drawings, body floating
 * drawings and content, column rules, footnotes, front headers and footers, and front borders. The
 * class also keeps a lazily built context that can only measure strings, and one shared
 * FormattedText slot that SetFormattedText and its disposer struct manage.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin;
using RalsaLin.Drawing;
using RalsaLin.Drawing.Imaging;
using RalsaLin.Drawing.Legacy;
using RalsaLin.Drawing.Text.Formatting;
using RalsaLin.Pagination;
using External.Rendering.DocumentObjectModel;
using External.Rendering.DocumentObjectModel.Fields;
using External.Rendering.Hyphenation;
using External.Rendering.Shapes;
using External.Rendering;
using FormattedText = RalsaLin.Drawing.FormattedText;

namespace External.Rendering
{
    internal sealed class DocumentRenderer : IDocumentPaginator
    {
        /// <summary>
        /// Stays null until MeasuringContext is first read.
        /// </summary>
        private DrawingContext measuringContext;
        /// <summary>
        /// Shared slot that holds one FormattedText for whichever caller filled it first through
        /// SetFormattedText or the internal setter.
        /// </summary>
        private FormattedText formattedText;

        public DrawingContext MeasuringContext
        {
            // The context is built on first access, and the same instance is returned on every
            // later access.
            get { return measuringContext ?? (measuringContext = new MeasuringDrawingContext(this)); }
        }

        public FormattedText FormattedText
        {
            get { return formattedText; }
            // Replaces the slot without disposing the object it held before.
            internal set
            {
                formattedText = value;
            }
        }

        /// <summary>
        /// If the slot is already filled, the existing object is kept, the argument is ignored and
        /// the returned disposer does nothing, so nested calls share the outer object. If the slot
        /// is empty and value is null, a new FormattedText is created and the disposer will dispose
        /// it and clear the slot. A value supplied by the caller is stored, but its disposer
        /// neither disposes it nor clears the slot.
        /// </summary>
        public FormattedTextDisposer SetFormattedText(FormattedText value = null)
        {
            if (formattedText != null)
                return new FormattedTextDisposer(this, false);

            // True only when the renderer creates the object itself, which makes the renderer its
            // owner.
            bool needToDipose = value == null;
            if (needToDipose)
                value = new FormattedText();

            formattedText = value;
            return new FormattedTextDisposer(this, needToDipose);
        }

        /// <summary>
        /// A default instance has disposeFormattedText false, so its Dispose does nothing.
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
                // Disposes whatever the slot holds at the moment of disposal and then clears the
                // slot, so the next SetFormattedText call starts from an empty slot.
                if (disposeFormattedText)
                {
                    documentRenderer.formattedText.Dispose();
                    documentRenderer.formattedText = null;
                }
            }
        }

        public IProgressTracker ProgressTracker { get; }

        public Hyphenator Hyphenator { get; }

        public Document Document { get; }

        public TypefaceCache TypefaceCache { get; }

        public ImageSourceMaxSizeCache ImageMaxSizeCache { get; }

        public Win32Font DefaultWin32Font { get; }

        public FormattedDocument FormattedDocument { get; private set; }
        public Dictionary<NumericFieldBase, FieldInfos> FormattedFields { get; set; }

        /// <summary>
        /// DefaultWin32Font is resolved immediately from document.DefaultFont through the typeface
        /// cache. When no hyphenator is passed, a new Hyphenator is created.
        /// </summary>
        public DocumentRenderer(Document document, TypefaceCache typefaceCache, ImageSourceMaxSizeCache imageMaxSizeCache,
                                IProgressTracker progressTracker = null, Hyphenator hyphenator = null)
        {
            this.Document = document;
            this.TypefaceCache = typefaceCache;
            ImageMaxSizeCache = imageMaxSizeCache;
            ProgressTracker = progressTracker;
            Hyphenator = hyphenator ?? new Hyphenator();

            DefaultWin32Font = FontHandler.FontToWin32Font(document.DefaultFont, typefaceCache);
        }

        /// <summary>
        /// Each call builds a fresh FormattedDocument bound to this renderer and replaces the
        /// previous one, so page data from an earlier run is discarded.
        /// </summary>
        public void Format()
        {
            FormattedDocument = new FormattedDocument(Document, this);
            FormattedDocument.Format();
        }

        /// <summary>
        /// Takes a one-based page. An empty page returns before the context's page and line numbers
        /// are touched, so the running line number carries on unchanged to the next page.
        /// </summary>
        private void RenderPage(DrawingContext drawingContext, DrawingRendererContext drawingRendererContext, int page)
        {
            if (FormattedDocument.IsEmptyPage(page))
                return;

            // Set before any drawing so that content rendered on this page can read the current
            // page number from the context.
            drawingRendererContext.PageNumber = page;

            FieldInfos fieldInfos = FormattedDocument.GetFieldInfos(page);
            // Section numbers in the field infos are one-based, hence the minus one when indexing
            // Sections.
            PageSetup pageSetup = Document.Sections[fieldInfos.section - 1].PageSetup;

            // The line number lives in the renderer context between calls; GetLineNumber decides
            // whether it continues from the previous page or restarts.
            drawingRendererContext.LineNumber = GetLineNumber(page, drawingRendererContext.LineNumber, pageSetup, fieldInfos);

            // Content-only mode drops the header and footer but keeps the content flag. The
            // default-background flag is added in both modes when the context asks for it.
            PageRenderOptions options;
            if (drawingRendererContext.RenderContentOnly)
                options = PageRenderOptions.RenderContent | (drawingRendererContext.RenderDefaultBackground ? PageRenderOptions.RenderDefaultBackground : PageRenderOptions.None);
            else
                options = PageRenderOptions.RenderHeader | PageRenderOptions.RenderContent | PageRenderOptions.RenderFooter | (drawingRendererContext.RenderDefaultBackground ? PageRenderOptions.RenderDefaultBackground : PageRenderOptions.None);

            PageInfo pageInfo = FormattedDocument.GetPageInfo(page);

            // When a table-anchored behind-text floating drawing exists in the body, header or
            // footer, the page is rendered twice. The first pass goes to a context made by
            // DrawingContext.CreateNull from the real one, and the second pass goes to the real
            // context. Both passes share the same pageInfo, so anything the first pass stores
            // there or in its drawings is present for the second pass.
            if (HasAnyTableAnchoredBehindTextFloatingDrawing(pageInfo, page))
                RenderPage(DrawingContext.CreateNull(drawingContext), page, pageInfo, fieldInfos, pageSetup, options);

            RenderPage(drawingContext, page, pageInfo, fieldInfos, pageSetup, options);
        }

        /// <summary>
        /// Checks the body, then the header, then the footer, and stops at the first hit. As a side
        /// effect it fills pageInfo.Header and pageInfo.Footer when they are unset, so the
        /// rendering that follows finds them cached. A null pageInfo gives false.
        /// </summary>
        private bool HasAnyTableAnchoredBehindTextFloatingDrawing(PageInfo pageInfo, int page)
        {
            if (pageInfo == null)
                return false;

            if (pageInfo.HasAnyTableAnchoredBehindTextFloatingDrawing)
                return true;

            if (pageInfo.Header == null)
                pageInfo.Header = FormattedDocument.GetFormattedHeader(page);

            // A page without a header yields null here, which counts as false.
            if (pageInfo.Header?.HasAnyTableAnchoredBehindTextFloatingDrawing ?? false)
                return true;

            if (pageInfo.Footer == null)
                pageInfo.Footer = FormattedDocument.GetFormattedFooter(page);

            if (pageInfo.Footer?.HasAnyTableAnchoredBehindTextFloatingDrawing ?? false)
                return true;

            return false;
        }

        /// <summary>
        /// Draw order sets stacking: each later step paints over the earlier ones, so moving a
        /// block changes what covers what.
        /// </summary>
        private void RenderPage(DrawingContext drawingContext, int page, PageInfo pageInfo, FieldInfos fieldInfos, PageSetup pageSetup, PageRenderOptions options)
        {
            // Draw page background
            Color pageColor = pageSetup.PageColor;
            // Clears with the section's page color when one is set. With no color, the page is
            // cleared to white only when RenderDefaultBackground is requested; otherwise the
            // target is left as it is.
            if (!pageColor.IsEmpty || (options & PageRenderOptions.RenderDefaultBackground) != 0)
                drawingContext.Clear(pageColor.IsEmpty ? Colors.White : pageColor);

            if (pageInfo.Header == null)
                pageInfo.Header = FormattedDocument.GetFormattedHeader(page);

            if (pageInfo.Footer == null)
                pageInfo.Footer = FormattedDocument.GetFormattedFooter(page);

            // Borders drawn here sit under all other content; borders marked AlwaysDisplayInFront
            // are drawn at the very end of this method instead.
            if (pageSetup.PageBorders != null && !pageSetup.PageBorders.AlwaysDisplayInFront)
                RenderPageBorders(drawingContext, page, pageSetup.PageBorders, pageSetup);

            // Each flag is tested as a single bit, so header and footer can be requested
            // independently.
            bool renderHeader = ((options & PageRenderOptions.RenderHeader) == PageRenderOptions.RenderHeader);
            bool renderFooter = ((options & PageRenderOptions.RenderFooter) == PageRenderOptions.RenderFooter);

            // Rear header and footer floating drawings are passed only when they are not set to be
            // in front and were requested; otherwise null is passed for them. This call, with the
            // flag false, plus the two calls below (flag true, then flag true limited to drawings
            // that have a PreviousPosition and are not table-anchored behind text) form a trio
            // that is repeated for the page body and for front headers and footers.
            FloatingDrawingsContainerExtensions.RenderFloatingDrawings(!Document.HeadersInFront && renderHeader ? pageInfo.Header : null, drawingContext, this, fieldInfos, false, null, !Document.FootersInFront && renderFooter ? pageInfo.Footer : null);

            // Header and footer text is drawn between the flag-false and flag-true floating
            // drawing calls, so it lands between those two layers.
            if (!Document.HeadersInFront && renderHeader)
                RenderHeaderFooter(drawingContext, pageInfo.Header, fieldInfos);

            if (!Document.FootersInFront && renderFooter)
                RenderHeaderFooter(drawingContext, pageInfo.Footer, fieldInfos);

            FloatingDrawingsContainerExtensions.RenderFloatingDrawings(!Document.HeadersInFront && renderHeader ? pageInfo.Header : null, drawingContext, this, fieldInfos, true, null, !Document.FootersInFront && renderFooter ? pageInfo.Footer : null);

            FloatingDrawingsContainerExtensions.RenderFloatingDrawings(!Document.HeadersInFront && renderHeader ? pageInfo.Header : null, drawingContext, this, fieldInfos, true, fd => fd.PreviousPosition.HasValue && !fd.IsTableAnchoredBehindText, !Document.FootersInFront && renderFooter ? pageInfo.Footer : null);

            // Body floating drawings follow the same trio pattern, with the page content drawn
            // between the false call and the two true calls.
            pageInfo.RenderFloatingDrawings(drawingContext, this, fieldInfos, false);

            // Rendering content
            RenderInfo[] contentInfos = FormattedDocument.GetRenderInfos(page);

            // The page's render infos are fetched even when content is skipped, because the column
            // rules and footnotes below also read them. The page info serves as both the current
            // and the root floating drawings container.
            if ((options & PageRenderOptions.RenderContent) == PageRenderOptions.RenderContent)
                RenderContent(drawingContext, contentInfos, fieldInfos, pageInfo, pageInfo);

            // Column rules begin at the top of the text columns and are drawn over the content.
            if (pageSetup.LineBetweenColumns)
                RenderLinesBetweenColumns(drawingContext, pageSetup, contentInfos, pageInfo.TextColumnTop);

            pageInfo.RenderFloatingDrawings(drawingContext, this, fieldInfos, true);

            // Footnotes are drawn only when their formatted height is positive, after the body and
            // its floating drawings.
            pageInfo.RenderFloatingDrawings(drawingContext, this, fieldInfos, true, fd => fd.PreviousPosition.HasValue && !fd.IsTableAnchoredBehindText);

            // Rendering footnotes
            if (pageInfo.FormattedFootnotesHeight > 0)
                RenderFootnotes(drawingContext, pageInfo, fieldInfos, contentInfos);

            // Front elements
            FloatingDrawingsContainerExtensions.RenderFloatingDrawings(Document.HeadersInFront && renderHeader ? pageInfo.Header : null, drawingContext, this, fieldInfos, false, null, Document.FootersInFront && renderFooter ? pageInfo.Footer : null);

            // The front block mirrors the rear block, for headers and footers set to display in
            // front of the body.
            if (Document.HeadersInFront && renderHeader)
                RenderHeaderFooter(drawingContext, pageInfo.Header, fieldInfos);

            if (Document.FootersInFront && renderFooter)
                RenderHeaderFooter(drawingContext, pageInfo.Footer, fieldInfos);

            FloatingDrawingsContainerExtensions.RenderFloatingDrawings(Document.HeadersInFront && renderHeader ? pageInfo.Header : null, drawingContext, this, fieldInfos, true, null, Document.FootersInFront && renderFooter ? pageInfo.Footer : null);

            FloatingDrawingsContainerExtensions.RenderFloatingDrawings(Document.HeadersInFront && renderHeader ? pageInfo.Header : null, drawingContext, this, fieldInfos, true, fd => fd.PreviousPosition.HasValue && !fd.IsTableAnchoredBehindText, Document.FootersInFront && renderFooter ? pageInfo.Footer : null);

            // Borders marked AlwaysDisplayInFront are painted last, on top of everything else on
            // the page.
            if (pageSetup.PageBorders != null && pageSetup.PageBorders.AlwaysDisplayInFront)
                RenderPageBorders(drawingContext, page, pageSetup.PageBorders, pageSetup);
        }

        /// <summary>
        /// Continuous keeps the running number except on page 1, which starts at
        /// LineStartingNumber. NewPage always restarts. NewSection restarts on page 1 and whenever
        /// the previous page's section is lower than this page's: if page 5 is in section 2 and
        /// page 4 is in section 1, then 1 &gt;= 2 fails and numbering restarts. Any other setting
        /// keeps the running number.
        /// </summary>
        private int GetLineNumber(int page, int lineNumber, PageSetup pageSetup, FieldInfos fieldInfos)
        {
            switch (pageSetup.LineNumberRestartSetting)
            {
                case LineNumberRestartSetting.Continuous:
                    return page > 1 ? lineNumber : pageSetup.LineStartingNumber;

                case LineNumberRestartSetting.NewPage:
                    return pageSetup.LineStartingNumber;

                case LineNumberRestartSetting.NewSection:
                    if (page > 1)
                        return FormattedDocument.GetFieldInfos(page - 1).section >= fieldInfos.section ? lineNumber : pageSetup.LineStartingNumber;
                    else
                        return pageSetup.LineStartingNumber;

                default:
                    return lineNumber;
            }
        }

        /// <summary>
        /// ApplyToFirstPage true limits borders to the first page of each section, false draws them
        /// on every page except that one, and null draws them on all pages.
        /// </summary>
        private void RenderPageBorders(DrawingContext drawingContext, int page, PageBorders pageBorders, PageSetup pageSetup)
        {
            if (pageBorders.ApplyToFirstPage == true && !FormattedDocument.IsFirstPageInSection(page) ||
                pageBorders.ApplyToFirstPage == false && FormattedDocument.IsFirstPageInSection(page))
            {
                return;
            }

            double left, top, right, bottom;
            // The area is the inner edge of the borders; each border is then drawn outward from
            // it.
            GetPageBordersArea(page, pageBorders, pageSetup, out left, out top, out right, out bottom);

            BordersRenderer bordersRenderer = new BordersRenderer(pageBorders);

            double leftWidth = bordersRenderer.GetWidth(BorderType.Left);
            double rightWidth = bordersRenderer.GetWidth(BorderType.Right);
            double topWidth = bordersRenderer.GetWidth(BorderType.Top);
            double bottomWidth = bordersRenderer.GetWidth(BorderType.Bottom);

            // Left and right borders span the full height, including the top and bottom border
            // widths, and then widen the span so the top and bottom borders cover the corners.
            // With left 72, top 72, right 540, bottom 720 and every width 2: left is drawn at x 70
            // from y 70 with height 652, right is drawn at x 540 and then moves to 542, top is
            // drawn at y 70 from x 70 with width 472, and bottom is drawn at y 720 with width 472.
            if (leftWidth > 0)
            {
                left -= leftWidth;
                bordersRenderer.RenderVertically(drawingContext, BorderType.Left, left, top - topWidth, bottom - top + topWidth + bottomWidth);
            }

            if (rightWidth > 0)
            {
                bordersRenderer.RenderVertically(drawingContext, BorderType.Right, right, top - topWidth, bottom - top + topWidth + bottomWidth);
                right += rightWidth;
            }

            if (topWidth > 0)
            {
                top -= topWidth;
                bordersRenderer.RenderHorizontally(drawingContext, BorderType.Top, left, top, right - left);
            }

            if (bottomWidth > 0)
                bordersRenderer.RenderHorizontally(drawingContext, BorderType.Bottom, left, bottom, right - left);
        }

        /// <summary>
        /// Retrieve coordinates of page border rectangle.
        /// </summary>
        private void GetPageBordersArea(int page, PageBorders pageBorders, PageSetup pageSetup, out double left, out double top, out double right, out double bottom)
        {
            // Measured from the page edge, each inner edge lies at the border's space plus its
            // width. With space 24 and width 1, left is 25 and right is PageWidth minus 25. A side
            // that does not render sits on the page edge.
            if (pageBorders.MeasureFromEdgeOfPage)
            {
                left = pageBorders.Left.ShouldRender() ? pageBorders.Left.Space + pageBorders.Left.GetWidth() : 0;
                top = pageBorders.Top.ShouldRender() ? pageBorders.Top.Space + pageBorders.Top.GetWidth() : 0;
                right = pageSetup.PageWidth - (pageBorders.Right.ShouldRender() ? pageBorders.Right.Space + pageBorders.Right.GetWidth() : 0);
                bottom = pageSetup.PageHeight - (pageBorders.Bottom.ShouldRender() ? pageBorders.Bottom.Space + pageBorders.Bottom.GetWidth() : 0);
            }
            else
            {
                // Measured from the text, the content box is pushed outward by each rendered
                // side's space. SurroundHeader moves the top edge up to the header distance.
                Rect contentBox = FormattedDocument.GetPageInfo(page).ContentBox;

                left = contentBox.Left - (pageBorders.Left.ShouldRender() ? pageBorders.Left.Space : 0);
                top = (pageBorders.SurroundHeader ? pageSetup.HeaderDistance : contentBox.Top) - (pageBorders.Top.ShouldRender() ? pageBorders.Top.Space : 0);
                right = contentBox.Right + (pageBorders.Right.ShouldRender() ? pageBorders.Right.Space : 0);

                if (pageBorders.SurroundFooter)
                {
                    // With SurroundFooter, the bottom edge follows the footer's content rectangle;
                    // when the page info holds no footer, it falls back to the content box bottom.
                    FormattedHeaderFooter footer = FormattedDocument.GetPageInfo(page).Footer;

                    bottom = footer != null ? footer.ContentRect.Y + footer.ContentRect.Height : contentBox.Bottom;
                }
                else
                {
                    bottom = contentBox.Bottom;
                }

                bottom += (pageBorders.Bottom.ShouldRender() ? pageBorders.Bottom.Space : 0);
            }
        }

        /// <summary>
        /// Pages without this header or footer are skipped. The formatted header or footer acts as
        /// both the current and the root floating drawings container for its content.
        /// </summary>
        private void RenderHeaderFooter(DrawingContext drawingContext, FormattedHeaderFooter formattedHeaderFooter, FieldInfos fieldInfos)
        {
            if (formattedHeaderFooter == null)
                return;

            RenderContent(drawingContext, formattedHeaderFooter.GetRenderInfos(), fieldInfos, formattedHeaderFooter, formattedHeaderFooter);
        }

        /// <summary>
        /// Render infos are drawn in array order, so a later element paints over an earlier one
        /// where they overlap.
        /// </summary>
        private void RenderContent(DrawingContext drawingContext, RenderInfo[] renderInfos, FieldInfos fieldInfos, IFloatingDrawingsContainer floatingDrawingsContainer, IFloatingDrawingsContainer rootFloatingDrawingsContainer)
        {
            foreach (RenderInfo renderInfo in renderInfos)
            {
                Renderer.Render(drawingContext, renderInfo, this, fieldInfos, floatingDrawingsContainer, rootFloatingDrawingsContainer);
            }
        }

        /// <summary>
        /// Nothing is drawn for a single column. Every rule is as tall as the tallest column. The
        /// loop stops at the first column with no content, so no rules are drawn after it either.
        /// With LeftMargin 72, a first column of width 200 and SpaceAfter 20, the rule sits at x
        /// 282 (the middle of the gap) and the next column starts at 292.
        /// </summary>
        private static void RenderLinesBetweenColumns(DrawingContext drawingContext, PageSetup pageSetup, RenderInfo[] contentInfos, double lineStartY)
        {
            if (pageSetup.TextColumns.Length <= 1)
                return;

            double maxColumnContentHeight = CalculateMaxColumnContentHeight(pageSetup, contentInfos);
            Pen pen = new Pen(Colors.Black, 1);

            double columnEnd = pageSetup.LeftMargin;
            for (int i = 0; i < pageSetup.TextColumns.Length - 1; i++)
            {
                //do not draw them if the next column is empty
                if (!DoesColumnHaveContent(i + 1, pageSetup, contentInfos))
                    return;

                TextColumn textColumn = pageSetup.TextColumns[i];
                double lineStartX = columnEnd + textColumn.Width + textColumn.SpaceAfter / 2;
                drawingContext.DrawLine(pen, new Point(lineStartX, lineStartY), new Point(lineStartX, lineStartY + maxColumnContentHeight));

                columnEnd += textColumn.Width + textColumn.SpaceAfter;
            }
        }

        /// <summary>
        /// Assumes the render infos arrive in column order: the column index only moves forward,
        /// and each column's height is the sum of content heights plus top and bottom margins. If
        /// the first column holds 100 and 50 and the second holds 120, the result is 150. An
        /// element that matches no later column ends the walk and returns the maximum found so far.
        /// </summary>
        private static double CalculateMaxColumnContentHeight(PageSetup pageSetup, RenderInfo[] contentInfos)
        {
            int columnIndex = 0;
            double maxColumnHeight = 0;
            double currentColumnHeight = 0;

            foreach (RenderInfo contentInfo in contentInfos)
            {
                while (!BelongsToColumn(columnIndex, pageSetup, contentInfo))
                {
                    if (columnIndex + 1 == pageSetup.TextColumns.Length)
                        return maxColumnHeight;

                    columnIndex++;
                    currentColumnHeight = 0;
                }

                currentColumnHeight += contentInfo.LayoutInfo.ContentArea.Height + contentInfo.LayoutInfo.MarginBottom + contentInfo.LayoutInfo.MarginTop;
                if (currentColumnHeight > maxColumnHeight)
                    maxColumnHeight = currentColumnHeight;
            }

            if (currentColumnHeight > maxColumnHeight)
                maxColumnHeight = currentColumnHeight;

            return maxColumnHeight;
        }

        /// <summary>
        /// A column's left x is LeftMargin plus the widths and gaps of all columns before it.
        /// Content belongs to the column when its X lies within that column's width, both ends
        /// included, so content that starts inside a gap matches no column.
        /// </summary>
        private static bool BelongsToColumn(int columnIndex, PageSetup pageSetup, RenderInfo contentInfo)
        {
            double columnStartX = pageSetup.LeftMargin;
            for (int i = 0; i < columnIndex; i++)
            {
                columnStartX += pageSetup.TextColumns[i].Width + pageSetup.TextColumns[i].SpaceAfter;
            }

            return contentInfo.LayoutInfo.ContentArea.X >= columnStartX && contentInfo.LayoutInfo.ContentArea.X <= columnStartX + pageSetup.TextColumns[columnIndex].Width;
        }

        /// <summary>
        /// Linear scan that stops at the first element found in the column; an empty array gives
        /// false.
        /// </summary>
        private static bool DoesColumnHaveContent(int columnIndex, PageSetup pageSetup, RenderInfo[] contentInfos)
        {
            foreach (RenderInfo contentInfo in contentInfos)
            {
                if (BelongsToColumn(columnIndex, pageSetup, contentInfo))
                    return true;
            }

            return false;
        }

        /// <summary>
        /// The footnote area spans the content box width. It starts either right under the
        /// content's total bottom, when FormatFootnotesBelowContent is set, or the footnote height
        /// above the content box bottom.
        /// </summary>
        private void RenderFootnotes(DrawingContext drawingContext, PageInfo pageInfo, FieldInfos fieldInfos, RenderInfo[] contentInfos)
        {
            Rect footnotesFrame = new Rect(pageInfo.ContentBox.X,
                pageInfo.FormatFootnotesBelowContent ? RenderInfo.GetTotalBottom(contentInfos) : (pageInfo.ContentBox.Bottom - pageInfo.FormattedFootnotesHeight),
                pageInfo.ContentBox.Width, pageInfo.FormattedFootnotesHeight);

            // Footnote groups are stacked downward. Each group uses up its own height from the
            // remaining area, and a group taller than what remains is clipped to it and uses up
            // the rest. After that, any later group with a positive height is clipped away
            // entirely.
            foreach (RenderInfo[] footnoteInfos in pageInfo.FormattedFootnotes.Values)
            {
                bool clip = false;
                double height = RenderInfo.GetTotalHeight(footnoteInfos);

                if (height > footnotesFrame.Height)
                {
                    clip = true;

                    // Push comes before IntersectClip so that the matching Pop restores the clip
                    // that was in force before.
                    drawingContext.Push();

                    drawingContext.IntersectClip(footnotesFrame);

                    height = footnotesFrame.Height;
                }

                if (footnoteInfos != null)
                    Renderer.RenderByInfos(drawingContext, footnoteInfos, footnotesFrame.X, footnotesFrame.Y, this, fieldInfos);

                if (clip)
                    drawingContext.Pop();

                // Moves the area's top below this group and shrinks its height by the same amount.
                footnotesFrame.Y += height;
                footnotesFrame.Height -= height;
            }
        }

        /// <summary>
        /// Takes a one-based page. If the page has no render infos, an empty array is returned;
        /// otherwise the document objects come back in render order.
        /// </summary>
        public DocumentObject[] GetDocumentObjectsFromPage(int page)
        {
            RenderInfo[] renderInfos = FormattedDocument.GetRenderInfos(page);
            int count = renderInfos != null ? renderInfos.Length : 0;
            DocumentObject[] documentObjects = new DocumentObject[count];
            for (int i = 0; i < count; i++)
            {
                documentObjects[i] = renderInfos[i].DocumentElement;
            }
            return documentObjects;
        }

        #region IDocumentPaginator

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IDocumentPaginatorSource IDocumentPaginator.Source => throw new NotSupportedException();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int IDocumentPaginator.PageCount => FormattedDocument.PageCount;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IDocumentPaginatorProperties IDocumentPaginator.Properties => Document.DocumentProperties;

        /// <summary>
        /// Paginator pages are zero-based, while page infos are one-based, hence the plus one.
        /// </summary>
        Size IDocumentPaginator.GetPageSize(int pageNumber)
        {
            return FormattedDocument.GetPageInfo(pageNumber + 1).Size;
        }

        /// <summary>
        /// Content-only rendering reports NaN padding. Otherwise the padding is the distance from
        /// each page edge to the content box: a 612 by 792 page with content from 72 to 540 across
        /// and 72 to 720 down gives 72 on all four sides.
        /// </summary>
        Thickness IDocumentPaginator.GetPageContentPadding(int pageNumber, object rendererContext)
        {
            var context = (DrawingRendererContext)rendererContext;
            if (context.RenderContentOnly)
            {
                return Thickness.NaN;
            }

            PageInfo pageInfo = FormattedDocument.GetPageInfo(pageNumber + 1);
            Size pageSize = pageInfo.Size;
            Rect contentBox = pageInfo.ContentBox;
            return new Thickness(contentBox.Left, contentBox.Top, pageSize.Width - contentBox.Right, pageSize.Height - contentBox.Bottom);
        }

        /// <summary>
        /// The renderer context builds the drawing context for the target; when it returns null,
        /// nothing is drawn. The using block disposes the context once the page has been painted.
        /// </summary>
        void IDocumentPaginator.RenderPage(int pageNumber, object targetSurface, object rendererContext)
        {
            var context = (DrawingRendererContext)rendererContext;
            using (DrawingContext drawingContext = context.CreateDrawingContext(targetSurface))
            {
                if (drawingContext != null)
                {
                    RenderPage(drawingContext, context, pageNumber + 1);
                }
            }
        }

        /// <summary>
        /// Starts at the one-based page and moves forward to the first page that has field infos,
        /// then returns that page's section setup. For zero-based page 3, if pages 4 and 5 have no
        /// infos and page 6 does, page 6's section is used. Once the search passes
        /// MaxFieldInfosPageNumber, it throws. currentPageSetup is ignored.
        /// </summary>
        IPageSetup IDocumentPaginator.GetPageSetup(int pageNumber, IPageSetup currentPageSetup)
        {
            int targetPageNumber = pageNumber + 1;
            for (; !FormattedDocument.HasFieldInfos(targetPageNumber); ++targetPageNumber)
            {
                if (targetPageNumber > FormattedDocument.MaxFieldInfosPageNumber)
                    throw new IndexOutOfRangeException("Page setup couldn't be found for page " + pageNumber);
            }

            return Document.Sections[FormattedDocument.GetFieldInfos(targetPageNumber).section - 1].PageSetup;
        }

        /// <summary>
        /// Returns null for every requested context type.
        /// </summary>
        object IDocumentPaginator.GetContext(Type contextType)
        {
            return null;
        }

        #endregion

        /// <summary>
        /// Supports string measurement only. MeasureString defers to the base class, and Close does
        /// nothing because there is no output to finish. Every drawing, clipping, transform,
        /// bookmark, hyperlink, image and signature member throws NotSupportedException, as do the
        /// page and line number properties, so this context must never reach rendering code.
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
                return base.MeasureString(text, font);
            }

            public override int PageNumber
            {
                get { throw new NotSupportedException(); }
            }

            public override int LineNumber
            {
                get { throw new NotSupportedException(); }
                set { throw new NotSupportedException(); }
            }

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

            public override void DrawString(string text, Win32Font font, Color color, Rect rectangle, StringFormat format)
            {
                throw new NotSupportedException();
            }

            public override void DrawText(FormattedText formattedText, Point origin, double scale = 1.0)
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

            public override object SignatureDetached
            {
                get { throw new NotSupportedException(); }
            }

            public override bool CreateBookmarksUsingHeadings
            {
                get { throw new NotSupportedException(); }
            }

            public override bool CreateBookmarksUsingBookmarks
            {
                get { throw new NotSupportedException(); }
            }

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
    }
}
