/*
 * Base for writers that turn an IDocumentPaginator, which measures pages in points, into WPF
 * document output. Write wraps the source through CreateDocumentPaginator and opens a
 * DocumentPaginatorWriter made by the subclass. It hands that writer the document properties, then
 * the pages, and disposes it afterwards. The nested DocumentPaginator exposes the source both as a
 * WPF paginator and as an IDocumentPaginator. As a WPF paginator it scales sizes to
 * device-independent pixels and draws each page into a visual on request. As an IDocumentPaginator
 * it forwards calls unchanged.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Windows;
using System.Windows.Documents;
using System.Windows.Media;
using System.Windows.Xps.Serialization;
using System.Runtime.ExceptionServices;
using System.Printing;
using System.Windows.Documents.Serialization;

namespace RalsaLin.Pagination;

internal abstract class WpfWriter : IDocumentPaginatorWriter
{
    /// <summary>
    /// Adapter that lets WPF serialization consume a source paginator, with every WPF size scaled
    /// from points to DIP.
    /// </summary>
    protected sealed class DocumentPaginator : System.Windows.Documents.DocumentPaginator, IDocumentPaginator
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IDocumentPaginator sourceDocumentPaginator;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly object rendererContext;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly string documentPaginatorName;

        /// <summary>
        /// The WPF view of the source is null whenever the source's Source is not a WPF
        /// IDocumentPaginatorSource.
        /// </summary>
        public override System.Windows.Documents.IDocumentPaginatorSource Source => sourceDocumentPaginator.Source as System.Windows.Documents.IDocumentPaginatorSource;

        /// <summary>
        /// Always reports the count as final, so the source must already know its page count.
        /// </summary>
        public override bool IsPageCountValid => true;

        public override int PageCount => sourceDocumentPaginator.PageCount;

        public override Size PageSize
        {
            get
            {
                // Uses the first page's size as the document-wide size. Individual pages can still
                // differ through GetPage.
                return WpfWriter.GetPageSize(sourceDocumentPaginator, 0);
            }
            set
            {
                // The size comes from the source and cannot be set.
                throw new NotSupportedException();
            }
        }

        internal DocumentPaginator(IDocumentPaginator sourceDocumentPaginator, object rendererContext, string documentPaginatorName)
        {
            this.sourceDocumentPaginator = sourceDocumentPaginator;
            this.rendererContext = rendererContext;
            this.documentPaginatorName = documentPaginatorName;
        }

        public override DocumentPage GetPage(int pageNumber)
        {
            // The page rectangle starts at the origin and serves as the page, bleed and content
            // box alike.
            Rect rect = new Rect(WpfWriter.GetPageSize(sourceDocumentPaginator, pageNumber));
            return new DocumentPage(WpfWriter.GetPageVisual(sourceDocumentPaginator, pageNumber, rendererContext), rect.Size, rect, rect);
        }

        public sealed override string ToString()
        {
            return documentPaginatorName;
        }

        /// <summary>
        /// The explicit interface members return the source's values unchanged, in points, unlike
        /// the WPF members above.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IDocumentPaginatorSource IDocumentPaginator.Source => sourceDocumentPaginator.Source;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IDocumentPaginatorProperties IDocumentPaginator.Properties => sourceDocumentPaginator.Properties;

        Drawing.Size IDocumentPaginator.GetPageSize(int pageNumber)
        {
            return sourceDocumentPaginator.GetPageSize(pageNumber);
        }

        Drawing.Thickness IDocumentPaginator.GetPageContentPadding(int pageNumber, object rendererContext)
        {
            return sourceDocumentPaginator.GetPageContentPadding(pageNumber, rendererContext);
        }

        void IDocumentPaginator.RenderPage(int pageNumber, object targetSurface, object rendererContext)
        {
            sourceDocumentPaginator.RenderPage(pageNumber, targetSurface, rendererContext);
        }

        IPageSetup IDocumentPaginator.GetPageSetup(int pageNumber, IPageSetup currentPageSetup)
        {
            return sourceDocumentPaginator.GetPageSetup(pageNumber, currentPageSetup);
        }

        object IDocumentPaginator.GetContext(Type contextType)
        {
            return sourceDocumentPaginator.GetContext(contextType);
        }
    }

    /// <summary>
    /// Subclasses must implement Write. Metadata and disposal are optional and do nothing by
    /// default.
    /// </summary>
    protected abstract class DocumentPaginatorWriter : IDisposable
    {
        public abstract void Write(IDocumentPaginator documentPaginator);

        public virtual void WriteMetadata(IDocumentPaginatorProperties metadata)
        {
        }

        public virtual void Dispose()
        {
        }
    }

    /// <summary>
    /// Wraps a single page visual in a FrameworkElement with a fixed page size, so the page can be
    /// placed in WPF layout.
    /// </summary>
    private sealed class VisualHostContainer : FrameworkElement
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly Visual visual;

        protected override int VisualChildrenCount => 1;

        public VisualHostContainer(Visual visual, Size size)
        {
            this.visual = visual;
            base.Width = size.Width;
            base.Height = size.Height;
            // Registered as both a visual and a logical child, so rendering and the element tree
            // both reach it.
            AddVisualChild(this.visual);
            AddLogicalChild(this.visual);
        }

        protected override Visual GetVisualChild(int index)
        {
            if (index != 0)
            {
                // Only index 0 exists, matching VisualChildrenCount.
                throw new ArgumentOutOfRangeException("index", index, null);
            }
            return visual;
        }
    }

    /// <summary>
    /// Points are 1/72 inch and DIP are 1/96 inch, so the factor is 96/72, or 4/3.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private const double ptToDipFactor = 1.3333333333333333;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    protected readonly object rendererContext;

    /// <summary>
    /// Lets a subclass wrap the source paginator before it is written.
    /// </summary>
    protected abstract IDocumentPaginator CreateDocumentPaginator(IDocumentPaginator sourceDocumentPaginator);

    /// <summary>
    /// Lets a subclass choose the destination. Write disposes the returned writer when writing
    /// ends.
    /// </summary>
    protected abstract DocumentPaginatorWriter CreateDocumentPaginatorWriter(string path, Stream stream);

    protected WpfWriter(object rendererContext)
    {
        this.rendererContext = rendererContext;
    }

    public void Write(IDocumentPaginator documentPaginator, string path, Stream stream)
    {
        Drawing.WpfDispatcherHandler.Handle();
        documentPaginator = CreateDocumentPaginator(documentPaginator);
        using DocumentPaginatorWriter documentPaginatorWriter = CreateDocumentPaginatorWriter(path, stream);
        // Metadata goes to the writer before any page.
        documentPaginatorWriter.WriteMetadata(documentPaginator.Properties);
        documentPaginatorWriter.Write(documentPaginator);
    }

    protected static double PtToDip(double value)
    {
        // For example, 72 pt becomes 96 DIP.
        return value * 1.3333333333333333;
    }

    protected static Size GetPageSize(IDocumentPaginator documentPaginator, int pageNumber)
    {
        Drawing.Size pageSize = documentPaginator.GetPageSize(pageNumber);
        return new Size(PtToDip(pageSize.Width), PtToDip(pageSize.Height));
    }

    protected static Rect GetPageContentBox(IDocumentPaginator documentPaginator, int pageNumber, object rendererContext)
    {
        Drawing.Thickness pageContentPadding = documentPaginator.GetPageContentPadding(pageNumber, rendererContext);
        // NaN padding means the page has no content box, which is reported as Rect.Empty.
        if (pageContentPadding.IsNaN)
        {
            return Rect.Empty;
        }
        Drawing.Size pageSize = documentPaginator.GetPageSize(pageNumber);
        // For example, a 612 by 792 pt page with 36 pt padding on every side gives a box at 48, 48
        // that is 720 by 960 DIP.
        return new Rect(PtToDip(pageContentPadding.Left), PtToDip(pageContentPadding.Top), PtToDip(pageSize.Width - (pageContentPadding.Left + pageContentPadding.Right)), PtToDip(pageSize.Height - (pageContentPadding.Top + pageContentPadding.Bottom)));
    }

    protected static DrawingVisual GetPageVisual(IDocumentPaginator documentPaginator, int pageNumber, object rendererContext)
    {
        DrawingVisual drawingVisual = new DrawingVisual();
        // The drawing context is closed when the using block ends, before the visual reaches the
        // caller, so the recorded content is committed first.
        using (DrawingContext drawingContext = drawingVisual.RenderOpen())
        {
            documentPaginator.RenderPage(pageNumber, drawingContext, rendererContext);
            return drawingVisual;
        }
    }

    public static FrameworkElement GetPageVisualHostContainer(IDocumentPaginator documentPaginator, int pageNumber, object rendererContext)
    {
        // The host is sized in DIP to match the page, so it lays out at the page's WPF size.
        return new VisualHostContainer(GetPageVisual(documentPaginator, pageNumber, rendererContext), GetPageSize(documentPaginator, pageNumber));
    }
}
