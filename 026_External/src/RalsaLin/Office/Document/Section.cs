using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Visitors;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Represents a Section element in the document.
    /// </summary>
    public sealed class Section : Element, IContentElement, IBackgroundColorElement
    {
        /// <summary>
        /// Stores the collection of block elements that make up the section's content.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly BlockCollection blocks;

        /// <summary>
        /// Stores the collection of header and footer elements that make up the section's headers and footers.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly HeaderFooterCollection headersFooters;

        /// <summary>
        /// Stores the page setup for the section.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PageSetup pageSetup;

        /// <summary>
        /// Initializes a new instance of the <see cref="Section"/> class.
        /// </summary>
        /// <param name="document">The document that the element belongs to.</param>
        public Section(DocumentModel document)
            : base(document)
        {
            // Content and header/footer collections are created once here and never replaced, so
            // the Blocks and HeadersFooters getters never return null.
            this.blocks = new BlockCollection(this, null);
            this.headersFooters = new HeaderFooterCollection(this, null);
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Section"/> class.
        /// </summary>
        /// <param name="document">The document that the element belongs to.</param>
        /// <param name="items">The block elements that make up the section's content.</param>
        public Section(DocumentModel document, IEnumerable<Block> items)
            : base(document)
        {
            this.blocks = new BlockCollection(this, items);
            this.headersFooters = new HeaderFooterCollection(this, null);
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Section"/> class.
        /// </summary>
        /// <param name="document">The document that the element belongs to.</param>
        /// <param name="items">The block elements that make up the section's content.</param>
        [SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors")]
        public Section(DocumentModel document, params Block[] items)
            : base(document)
        {
            this.blocks = new BlockCollection(this, items);
            this.headersFooters = new HeaderFooterCollection(this, null);
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Section"/> class.
        /// </summary>
        /// <param name="document">The document that the element belongs to.</param>
        /// <param name="source">The source element from which to copy.</param>
        private Section(DocumentModel document, Section source)
                : base(document, source)
        {
            this.blocks = new BlockCollection(this);
            // Blocks are deep-cloned one by one so the copy shares no block instances with the
            // source section; each clone is cast back to Block before it is added.
            this.blocks.AddRange(source.blocks.Select(b => (Block)b.Clone(true)));
            if (source.pageSetup != null)
            {
                // The source page setup is copied into a new instance owned by this section rather
                // than shared, so edits to either section's page setup stay separate.
                this.pageSetup = new PageSetup(this, source.pageSetup);
            }
            this.headersFooters = new HeaderFooterCollection(this);
            // Headers and footers are deep-cloned the same way as the blocks, keeping the clone
            // independent of the source section.
            this.headersFooters.AddRange(source.headersFooters.Select(b => (HeaderFooter)b.Clone(true)));
        }

        /// <summary>
        /// Gets the type of the element.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override ElementType ElementType
        {
            get { return ElementType.Section; }
        }

        /// <summary>
        /// Gets the collection that owns the element.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public SectionCollection ParentCollection
        {
            // Null while the section is not in a collection; the cast assumes the owning
            // collection is always a SectionCollection.
            get { return (SectionCollection)base.OwnerCollection; }
        }

        /// <summary>
        /// Gets the document that owns the containing element of this element.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public DocumentModel Parent
        {
            // A detached section has no parent, so the PageSetup getter falls back to a fresh
            // empty setup instead of the document settings.
            get { return (this.ParentCollection != null) ? this.ParentCollection.Document : null; }
        }

        /// <summary>
        /// Gets a collection of Block elements.
        /// </summary>
        public BlockCollection Blocks
        {
            get { return this.blocks; }
        }

        /// <summary>
        /// Gets a collection of Header or Footer elements.
        /// </summary>
        public HeaderFooterCollection HeadersFooters
        {
            get { return this.headersFooters; }
        }

        /// <summary>
        /// Gets or sets the page setup for the element.
        /// </summary>
        public PageSetup PageSetup
        {
            get
            {
                // A missing or empty local setup counts as unset, so the document-wide page setup
                // from Settings is returned instead.
                if ((this.pageSetup == null) || this.pageSetup.IsEmpty)
                {
                    if ((this.Parent != null) && (this.Parent.Settings != null))
                    {
                        // This returns the document's own instance, not a copy, so changes made
                        // through it affect every section that falls back to it.
                        return this.Parent.Settings.PageSetup;
                    }
                    // The new instance is neither stored nor attached to the document, so changes
                    // made to it are lost.
                    return new PageSetup(this, null);
                }
                return this.pageSetup;
            }

            set
            {
                // Assigning null clears the local setup, so later reads fall back to the document
                // settings again.
                if (value == null)
                {
                    this.pageSetup = null;
                }
                else
                {
                    // The assigned value is copied into a new instance owned by this section;
                    // later changes to the caller's object do not reach the section.
                    this.pageSetup = new PageSetup(this, value);
                }
            }
        }

        /// <summary>
        /// Creates a clone instance of this element.
        /// </summary>
        /// <param name="destinationDocument">The target document to clone the element to.</param>
        /// <returns>A clone instance of the element.</returns>
        internal override Element CreateCloneInstance(DocumentModel destinationDocument)
        {
            return new Section(destinationDocument, this);
        }

        /// <summary>
        /// Clones this element.
        /// </summary>
        /// <param name="cloneDescendants">Flag to indicate if descendants of this element should be cloned.</param>
        /// <returns>A clone of this element.</returns>
        public Section Clone(bool cloneDescendants)
        {
            return (Section)base.Clone(cloneDescendants);
        }

        /// <summary>
        /// Gets the element type(s) that this element supports in its content.
        /// </summary>
        /// <param name="content">The content to get allowed types for.</param>
        /// <returns>An enumeration of the element type(s) that this element supports in its content.</returns>
        internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content)
        {
            // Sections may contain blocks in their body and headers/footers in their header/footer collection.
            if (content == this.headersFooters)
            {
                yield return ElementType.HeaderFooter;
            }
            else
            {
                yield return ElementType.Block;
            }
        }

        /// <summary>
        /// Gets a collection of current direct descendants of this element.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IEnumerable<ElementCollection> IContentElement.Content
        {
            get
            {
                // Order matters for traversal: body blocks are visited before headers and footers.
                yield return this.Blocks;
                yield return this.HeadersFooters;
            }
        }

        /// <summary>
        /// Accepts the specified visitor.
        /// </summary>
        /// <param name="visitor">The visitor to accept.</param>
        internal override void Accept(IElementVisitor visitor)
        {
            visitor.VisitSection(this);
        }

        /// <summary>
        /// Gets the background color of the element.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Color IBackgroundColorElement.BackgroundColor
        {
            // Goes through the PageSetup getter, so a section without its own setup reports the
            // document's page background color.
            get { return this.PageSetup.PageBackgroundColor; }
        }
    }
}
