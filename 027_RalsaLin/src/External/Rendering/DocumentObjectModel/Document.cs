using RalsaLin.Pagination;

namespace External.Rendering.DocumentObjectModel
{
    /// <summary>
    /// Represents a document to render by <see cref="DocumentPaginator"/>.
    /// </summary>
    /// <remarks>
    /// A document object's <see cref="DocumentObject.ParentCollection"/> is always <see langword="null"/>.
    /// </remarks>
    internal sealed class Document : DocumentObject
    {
        ParagraphFormat? defaultFormat;
        ParagraphFormat? defaultSeparatorFormat;
        DocumentProperties? documentProperties;
        double? defaultTabStop;

        /// <summary>
        /// Initializes a new instance of <see cref="Document"/>.
        /// </summary>
        public Document()
            => Sections = new Sections(this);

        /// <summary>
        /// Gets <see cref="Sections"/>.
        /// </summary>
        public Sections Sections { get; }

        public Font? DefaultFont { get; set; }

        /// <summary>
        /// Gets or sets <see cref="ParagraphFormat"/>.
        /// </summary>
        public ParagraphFormat? DefaultFormat
        {
            get => defaultFormat;
            // Clears the cached separator format so it gets rebuilt from the new default format on
            // next read.
            set
            {
                defaultFormat = value;
                defaultSeparatorFormat = null;
            }
        }

        /// <summary>
        /// Built lazily from the current default format and cached until DefaultFormat is set
        /// again.
        /// </summary>
        public ParagraphFormat DefaultSeparatorFormat
            => defaultSeparatorFormat ?? (defaultSeparatorFormat = RendererUtilities.GetDefaultSeparatorFormat(defaultFormat));

        /// <summary>
        /// Gets <see cref="IDocumentPaginatorProperties"/>.
        /// </summary>
        public DocumentProperties DocumentProperties
            => documentProperties ?? (documentProperties = new DocumentProperties());

        /// <summary>
        /// Gets or sets the default tab stop.
        /// </summary>
        public double DefaultTabStop
        {
            // Yields 0 when never set; check HasDefaultTabStop to tell an unset stop from an
            // explicit 0.
            get => defaultTabStop.GetValueOrDefault();
            set => defaultTabStop = value;
        }

        public bool HasDefaultTabStop
            => defaultTabStop.HasValue;

        public string? DecimalSeparator { get; set; }

        public bool HeadersInFront { get; set; }

        public bool FootersInFront { get; set; }

        public int CompatibilityMode { get; set; }

        public bool WhitespaceWithoutOutlinesAffectHeight { get; set; }

        /// <summary>
        /// A document is the root of the tree, so it has no parent collection and GetAncestor stops
        /// here.
        /// </summary>
        private protected override DocumentObjectCollection? ParentCollectionCore
            => null;
    }
}
