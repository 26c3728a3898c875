using System.Diagnostics;

namespace External.Rendering.DocumentObjectModel
{
    /// <summary>
    /// Represents a section.
    /// </summary>
    internal sealed class Section : DocumentObject, IDocumentElementsContainer
    {
        public DocumentElements Elements { get; private set; }

        public Section()
        {
            Elements = new DocumentElements(this);
        }

        /// <summary>
        /// Gets the headers of this document section.
        /// </summary>
        public HeadersFooters Headers
        {
            // Headers, Footers and PageSetup are all created on first read, so these getters never
            // return null.
            get { return headers ?? (headers = new HeadersFooters(this)); }
        }
        HeadersFooters headers;

        /// <summary>
        /// Gets the footers of this document section.
        /// </summary>
        public HeadersFooters Footers
        {
            get { return footers ?? (footers = new HeadersFooters(this)); }
        }
        HeadersFooters footers;

        /// <summary>
        /// Gets or sets the properties of the section page, such as height and width and margins.
        /// </summary>
        public PageSetup PageSetup
        {
            get { return pageSetup ?? (pageSetup = new PageSetup()); }
            // Assigning null here is undone by the next read, which creates a new default
            // PageSetup.
            set { pageSetup = value; }
        }
        PageSetup pageSetup;

        internal int EndnoteElementsCount { get; set; }

        /// <summary>
        /// Gets the parent collection.
        /// </summary>
        public Sections ParentCollection
        {
            get { return parentCollection; }
        }
        /// <summary>
        /// Hidden in the debugger because it is a back reference to the owning collection.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Sections parentCollection;

        /// <summary>
        /// Sets the parent collection.
        /// </summary>
        /// <param name="value">The parent collection.</param>
        internal void SetParentCollection(Sections value)
        {
            // Only the Sections collection calls this, on attach and detach, so it always points
            // at the list that currently holds the section.
            parentCollection = value;
        }

        private protected override DocumentObjectCollection ParentCollectionCore => parentCollection;
    }

    /// <summary>
    /// Represents the Sections collection.
    /// </summary>
    internal sealed class Sections : DocumentObjectList<Section>
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="Sections"/> class.
        /// </summary>
        internal Sections(Document container)
        {
            Container = container;
        }

        /// <summary>
        /// Gets the containing Document.
        /// </summary>
        public Document Container { get; private set; }

        private protected override DocumentObject ContainerCore => Container;

        /// <summary>
        /// Adding a section to the list attaches it here, and removing it sets its parent back to
        /// null.
        /// </summary>
        private protected override void AttachItem(Section item) => item.SetParentCollection(this);

        private protected override void DetachItem(Section item) => item.SetParentCollection(null);
    }
}
