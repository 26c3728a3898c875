namespace RalsaLin.Office.Document
{
    using System;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.Diagnostics;
    using System.IO;
    using System.Windows.Media;
    using System.Windows.Xps.Packaging;
    using RalsaLin.Office.Document.External.Rendering;
    using RalsaLin.Office.Drawing;
    using RalsaLin.Office.Drawing.Imaging;
    using RalsaLin.Office.Pagination;

    /// <summary>
    /// Represents a paginator used to paginate the content of <see cref="DocumentModel"/>.
    /// </summary>
    public sealed class DocumentModelPaginator : IDocumentPaginator
    {
        /// <summary>
        /// Wraps an inner paginator, forwarding most members and adding a context override table
        /// and page objects.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly DocumentModel source;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IDocumentPaginator impl;

        /// <summary>
        /// May be null, in which case every context request goes to the inner paginator.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly Dictionary<Type, object> contextContainer;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ReadOnlyCollection<DocumentModelPage> pages;

        internal DocumentModelPaginator(DocumentModel source, IDocumentPaginator impl, Dictionary<Type, object> contextContainer)
        {
            this.source = source;
            this.impl = impl;
            this.contextContainer = contextContainer;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IDocumentPaginatorSource IDocumentPaginator.Source
        {
            get { return this.source; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int IDocumentPaginator.PageCount
        {
            get { return this.impl.PageCount; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IDocumentPaginatorProperties IDocumentPaginator.Properties
        {
            get { return this.impl.Properties; }
        }

        Size IDocumentPaginator.GetPageSize(int pageNumber)
        {
            return this.impl.GetPageSize(pageNumber);
        }

        Thickness IDocumentPaginator.GetPageContentPadding(int pageNumber, object rendererContext)
        {
            return this.impl.GetPageContentPadding(pageNumber, rendererContext);
        }

        void IDocumentPaginator.RenderPage(int pageNumber, object targetSurface, object rendererContext)
        {
            this.impl.RenderPage(pageNumber, targetSurface, rendererContext);
        }

        IPageSetup IDocumentPaginator.GetPageSetup(int pageNumber, IPageSetup currentPageSetup)
        {
            return this.impl.GetPageSetup(pageNumber, currentPageSetup);
        }

        object IDocumentPaginator.GetContext(Type contextType)
        {
            object value;
            // An entry in the override table wins over the inner paginator's context of the same
            // type.
            if (this.contextContainer == null || !this.contextContainer.TryGetValue(contextType, out value))
                value = this.impl.GetContext(contextType);
            return value;
        }

        /// <summary>
        /// Gets a list of pages in the current document paginator.
        /// </summary>
        public ReadOnlyCollection<DocumentModelPage> Pages
        {
            get
            {
                // The page list is built on first read and then kept, so it reflects the page
                // count at that moment.
                if (this.pages == null)
                {
                    // Every page holds this wrapper rather than the inner paginator, so context
                    // overrides also apply to page rendering.
                    var pageList = new DocumentModelPage[this.impl.PageCount];
                    for (int i = 0; i < pageList.Length; i++)
                        pageList[i] = new DocumentModelPage(this, i);
                    this.pages = Array.AsReadOnly(pageList);
                }
                return this.pages;
            }
        }

        /// <summary>
        /// Saves current <see cref="DocumentModel"/> to the given stream using the specified save options.
        /// </summary>
        /// <param name="stream">The stream where the document will be saved.</param>
        /// <param name="options">The options to use for saving the document.</param>
        /// <exception cref="ArgumentNullException">No save options were specified.</exception>
        /// <exception cref="ArgumentNullException">The stream is null (Nothing in Visual Basic).</exception>
        public void Save(Stream stream, SaveOptions options)
        {
            if (options == null)
                throw new ArgumentNullException("options");
            if (stream == null)
                throw new ArgumentNullException("stream");

            // True is passed for whole-document output, in contrast with the single-page save.
            options.Save(this, stream, true);

            // Rewind only seekable streams so the caller can read the saved output from the start.
            if (stream.CanSeek)
                stream.Position = 0;
        }

        /// <summary>
        /// Saves current <see cref="DocumentModel"/> to the given file path using the specified save options.
        /// </summary>
        /// <param name="path">The path of the file where the document will be saved.</param>
        /// <param name="options">The options to use for saving the document.</param>
        /// <exception cref="ArgumentNullException">No save options were specified.</exception>
        /// <exception cref="ArgumentNullException">The path is null (Nothing in Visual Basic).</exception>
        public void Save(string path, SaveOptions options)
        {
            using (var stream = File.Create(path))
                this.Save(stream, options);
        }

        /// <summary>
        /// Saves current <see cref="DocumentModel"/> to the given file path.
        /// </summary>
        /// <param name="path">The path of the file where the document will be saved.</param>
        /// <exception cref="ArgumentNullException">The path is null (Nothing in Visual Basic).</exception>
        /// <remarks>The file format is determined from the file extension: <b>.docx | .rtf | .docm | .dotx | .dot | .dotm | .pdf | .xps | .htm | .html | .txt | .bmp | .gif | .jpg | .jpeg | .jpe | .png | .tiff | .tif | .emf | .wmf | .emz | .wmz</b>. </remarks>
        /// <exception cref="ArgumentException">Cannot determine save options from file path's extension. Supported extensions: .docx .rtf .docm .dotx .dot .dotm .pdf .xps .htm .html .txt .bmp .gif .jpg .jpeg .jpe .png .tiff .tif.</exception>
        public void Save(string path)
        {
            this.Save(path, SaveOptions.FromFilePath(path));
        }

        /// <summary>
        /// Converts the current <see cref="DocumentModelPaginator"/> to the WPF <see cref="XpsDocument"/> with respect to the specified <see cref="XpsSaveOptions"/>.
        /// </summary>
        /// <param name="options">The options to use for conversion.</param>
        /// <returns>
        /// A <see cref="XpsDocument"/> representing the converted <see cref="DocumentModelPaginator"/>.
        /// </returns>
        public XpsDocument ConvertToXpsDocument(XpsSaveOptions options)
        {
            // A null value means the default XPS options.
            if (options == null)
                options = SaveOptions.XpsDefault;

            // Formatted text is cleared only while converting; disposing the scope ends that.
            using (this.GetContext<DocumentRenderer>().SetFormattedText(null))
            {
                var writer = new WpfXpsDocumentWriter(new WpfDrawingRendererContext(new BitmapCache(options.MetafileScaleFactor)));
                return writer.Convert(this);
            }
        }

        /// <summary>
        /// Converts the current <see cref="DocumentModelPaginator"/> to the WPF <see cref="ImageSource"/> with respect to the specified <see cref="ImageSaveOptions"/>.
        /// </summary>
        /// <param name="options">The options to use for conversion.</param>
        /// <returns>
        /// An <see cref="ImageSource"/> representing the converted <see cref="DocumentModelPaginator"/>.
        /// </returns>
        public ImageSource ConvertToImageSource(ImageSaveOptions options)
        {
            // A null value means the default image options; only options.PageNumber is rendered.
            if (options == null)
                options = SaveOptions.ImageDefault;

            using (this.GetContext<DocumentRenderer>().SetFormattedText(null))
            {
                // The opaque flag is the inverse of IsTransparent, so a transparent setting gives
                // a transparent background.
                var writer = new WpfBitmapWriter(options, new WpfDrawingRendererContext(new BitmapCache(options.MetafileScaleFactor), false, !options.IsTransparent()));
                return writer.Convert(this.GetSegment(options.PageNumber, 1));
            }
        }

        /// <summary>
        /// Prints the current <see cref="DocumentModelPaginator"/>.
        /// </summary>
        public void Print()
        {
            this.Print(null);
        }

        /// <summary>
        /// Prints the current <see cref="DocumentModelPaginator"/> using the specified printer name.
        /// </summary>
        /// <param name="printerName">The name of the printer to print on.</param>
        public void Print(string printerName)
        {
            this.Print(printerName, null);
        }

        /// <summary>
        /// Prints the current <see cref="DocumentModelPaginator"/> using the specified printer name and options.
        /// </summary>
        /// <param name="printerName">The name of the printer to print on.</param>
        /// <param name="options">The options to use for printing.</param>
        public void Print(string printerName, PrintOptions options)
        {
            // Throws when WPF use is not allowed here, before any printing work starts.
            WpfInterop.VerifyWpfUsage(true);
            // A null options value prints with a fresh PrintOptions.
            this.PrintWithWpf(printerName, options ?? new PrintOptions());
        }

        private void PrintWithWpf(string printerName, PrintOptions options)
        {
            using (this.GetContext<DocumentRenderer>().SetFormattedText(null))
            {
                var writer = new WpfPrintQueueWriter(options.PrintTicket, new WpfDrawingRendererContext(new BitmapCache(options.MetafileScaleFactor)), options.DocumentName);
                // Only the pages from FromPage to ToPage are sent; a null printer name is passed
                // straight through.
                writer.Write(this.GetSegmentFromTo(options.FromPage, options.ToPage), printerName);
            }
        }
    }
}
