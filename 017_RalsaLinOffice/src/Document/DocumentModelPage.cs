namespace RalsaLin.Office.Document
{
    using System;
    using System.Diagnostics;
    using System.IO;
    using System.Windows;
    using RalsaLin.Office.Document.External.Rendering;
    using RalsaLin.Office.Drawing;
    using RalsaLin.Office.Drawing.Imaging;
    using RalsaLin.Office.Pagination;

    /// <summary>
    /// Represents a page in the <see cref="DocumentModelPaginator"/>.
    /// </summary>
    public sealed class DocumentModelPage
    {
        /// <summary>
        /// The paginator supplies page size, segments and renderer context, and every page of one
        /// paginator shares that instance.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IDocumentPaginator documentPaginator;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly int pageNumber;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private FrameworkElement pageContent;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double width = double.NaN;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double height = double.NaN;

        internal DocumentModelPage(IDocumentPaginator documentPaginator, int pageNumber)
        {
            this.documentPaginator = documentPaginator;
            this.pageNumber = pageNumber;
        }

        /// <summary>
        /// Gets the width of the page in points.
        /// </summary>
        public double Width
        {
            get
            {
                // Reading either dimension loads both, so a later Height read makes no second
                // paginator call.
                if (double.IsNaN(this.width))
                {
                    var pageSize = this.documentPaginator.GetPageSize(this.pageNumber);
                    this.width = pageSize.Width;
                    this.height = pageSize.Height;
                }

                return this.width;
            }
        }

        /// <summary>
        /// Gets the height of the page in points.
        /// </summary>
        public double Height
        {
            get
            {
                if (double.IsNaN(this.height))
                {
                    var pageSize = this.documentPaginator.GetPageSize(this.pageNumber);
                    this.width = pageSize.Width;
                    this.height = pageSize.Height;
                }

                return this.height;
            }
        }

        /// <summary>
        /// Gets a <b>FrameworkElement</b> representing the content of the page.
        /// </summary>
        public FrameworkElement PageContent
        {
            get
            {
                // The visual is built once and cached; later reads return the same element.
                if (this.pageContent == null)
                {
                    // The renderer's formatted text is cleared only for the duration of the build,
                    // and disposing the returned scope ends it.
                    using (this.documentPaginator.GetContext<DocumentRenderer>().SetFormattedText(null))
                    {
                        // A bitmap cache with factor 1 means the on-screen content uses no extra
                        // metafile scaling.
                        this.pageContent = WpfWriter.GetPageVisualHostContainer(this.documentPaginator, this.pageNumber, new WpfDrawingRendererContext(new BitmapCache(1)));
                    }
                }

                return this.pageContent;
            }
        }

        /// <summary>
        /// Saves current <see cref="DocumentModelPage"/> to the given stream using the specified save options.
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

            // A one-page segment starting at this page, so only this page is written.
            var segment = this.documentPaginator.GetSegment(this.pageNumber, 1);
            // False is passed here, while the paginator's own Save passes true for the whole
            // document.
            options.Save(segment, stream, false);

            // Rewinding lets the caller read the result straight away; a non-seekable stream is
            // left where writing ended.
            if (stream.CanSeek)
                stream.Position = 0;
        }

        /// <summary>
        /// Saves current <see cref="DocumentModelPage"/> to the given file path using the specified save options.
        /// </summary>
        /// <param name="path">The path of the file where the document will be saved.</param>
        /// <param name="options">The options to use for saving the document.</param>
        /// <exception cref="ArgumentNullException">No save options were specified.</exception>
        /// <exception cref="ArgumentNullException">The path is null (Nothing in Visual Basic).</exception>
        public void Save(string path, SaveOptions options)
        {
            // File.Create overwrites an existing file, and the stream is closed even when saving
            // throws.
            using (var stream = File.Create(path))
                this.Save(stream, options);
        }

        /// <summary>
        /// Saves current <see cref="DocumentModelPage"/> to the given file path.
        /// </summary>
        /// <param name="path">The path of the file where the document will be saved.</param>
        /// <exception cref="ArgumentNullException">The path is null (Nothing in Visual Basic).</exception>
        /// <remarks>The file format is determined from the file extension: <b>.docx | .rtf | .docm | .dotx | .dot | .dotm | .pdf | .xps | .htm | .html | .txt | .bmp | .gif | .jpg | .jpeg | .jpe | .png | .tiff | .tif | .emf | .wmf | .emz | .wmz</b>. </remarks>
        /// <exception cref="ArgumentException">Cannot determine save options from file path's extension. Supported extensions: .docx .rtf .docm .dotx .dot .dotm .pdf .xps .htm .html .txt .bmp .gif .jpg .jpeg .jpe .png .tiff .tif.</exception>
        public void Save(string path)
        {
            // FromFilePath throws ArgumentException when the extension matches no known format.
            this.Save(path, SaveOptions.FromFilePath(path));
        }
    }
}
