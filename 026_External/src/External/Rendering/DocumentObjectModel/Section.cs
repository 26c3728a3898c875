namespace External.Rendering.DocumentObjectModel
{
    /// <summary>
    /// A document section that owns its page setup, headers, footers and block elements.
    /// </summary>
    internal sealed class Section : DocumentObject, IBlockParent
    {
        #region Constructors

        /// <summary>
        /// Initializes a new instance of the Section class.
        /// </summary>
        public Section() { }

        /// <summary>
        /// Initializes a new instance of the Section class with the specified parent.
        /// </summary>
        internal Section(DocumentObject parent)
            : base(parent) { }

        #endregion

        #region Properties

        /// <summary>
        /// Gets or sets the PageSetup object associated with this section.
        /// </summary>
        public PageSetup PageSetup { get; set; }

        /// <summary>
        /// Gets or sets the headers collection associated with this section.
        /// </summary>
        public HeadersFooters Headers { get; set; }

        /// <summary>
        /// Gets or sets the footers collection associated with this section.
        /// </summary>
        public HeadersFooters Footers { get; set; }

        /// <summary>
        ///  Gets or sets the collection of elements defined within.
        /// </summary>
        public DocumentElements Elements
        {
            // Returns the stored collection, which is null until one is assigned.
            get { return this.elements; }
            set
            {
                // Assigning the collection points its parent at this section; null detaches the
                // section from any elements.
                this.elements = value;
                if (this.elements != null)
                    this.elements.parent = this;
            }
        }
        DocumentElements elements;

        #endregion
    }
}
