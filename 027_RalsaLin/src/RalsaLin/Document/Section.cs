using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Tracking;
using RalsaLin.Document.Visitors;

namespace RalsaLin.Document
{
    /// <summary>
    /// Container class for document content. Also contains section formatting information such as page size and margins.
    /// </summary>
    /// <example>The following example shows how to create a Word document consiting of two sections.
    /// <code source="..\Documentation\ExampleCode\Document_CSharp\DocumentModel_Section_DocumentStructure.cs" lang="cs" ExampleID="DocumentModel_Section_DocumentStructure_CSharp"/>
    /// <code source="..\Documentation\ExampleCode\Document_VB\DocumentModel_Section_DocumentStructure.vb" lang="vb" ExampleID="DocumentModel_Section_DocumentStructure_VisualBasic"/>
    /// </example>
    public sealed class Section : Element, IContentElement, IBackgroundColorElement
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly BlockCollection blocks;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly HeaderFooterCollection headersFooters;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PageSetup pageSetup;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private NoteSettings footnoteSettings;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private NoteSettings endnoteSettings;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private SectionPropertiesRevision sectionPropertiesRevision;

        /// <summary>
        /// Creates new instance of <see cref="Section"/> class
        /// </summary>
        /// <exception cref="System.ArgumentNullException">Document is null.</exception>
        public Section(DocumentModel document)
            : this(document, (Section)null)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Section"/> class with the specified document and elements.
        /// </summary>
        /// <param name="document">Document</param>
        /// <param name="items">Collection of items which will be used to create new section.</param>
        /// <exception cref="System.ArgumentNullException">Document is null or specified collection of items is null.</exception>
        public Section(DocumentModel document, IEnumerable<Block> items) : this(document)
        {
            if (items == null)
                throw new ArgumentNullException(nameof(items));

            foreach (var block in items)
            {
                this.blocks.Add(block);
            }
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Section"/> class with the specified document and elements.
        /// </summary>
        /// <param name="document">Document</param>
        /// <param name="items">Array of items which will be used to create new section.</param>
        /// <exception cref="System.ArgumentNullException">Document is null.</exception>
        public Section(DocumentModel document, params Block[] items)
            : this(document, (IEnumerable<Block>)items)
        {
        }

        private Section(DocumentModel document, Section source)
            : base(document)
        {
            if (document.HashFactorA - document.HashFactorB + 10 != 160 && document.HashFactorA > document.HashFactorB)
                throw new Exception("License is invalid.");

            // The collections are created before any cloning, so every section owns its own blocks
            // and headers/footers, even when empty.
            this.blocks = new BlockCollection(this);
            this.headersFooters = new HeaderFooterCollection(this);

            if (source != null)
            {
                // The page setup and note settings are cloned, not shared. The setter would reject
                // a PageSetup that already has a parent.
                this.PageSetup = source.PageSetup.Clone();
                this.footnoteSettings = source.footnoteSettings?.Clone(null);
                this.endnoteSettings = source.endnoteSettings?.Clone(null);
            }
            else
            {
                // A new section takes its note settings from the document-level settings, when
                // those exist. The copies keep later section edits out of the document defaults.
                if (document.HasSettings)
                {
                    this.footnoteSettings = document.Settings.Footnote.Clone(null);
                    this.endnoteSettings = document.Settings.Endnote.Clone(null);
                }
            }
        }

        /// <summary>Gets type of the element - <see cref="RalsaLin.Document.ElementType.Section"/></summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override ElementType ElementType
        {
            get { return ElementType.Section; }
        }

        /// <summary>
        /// Gets the collection which contains current element.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public new SectionCollection ParentCollection
        {
            get { return (SectionCollection)base.ParentCollection; }
        }

        /// <summary>
        /// Gets the document which contains current element.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public new DocumentModel Parent
        {
            get { return (DocumentModel)base.Parent; }
        }

        /// <summary>
        /// Gets element collection of this document. Collection contains block items such as blocks and tables.
        /// </summary>
        public BlockCollection Blocks
        {
            get { return this.blocks; }
        }

        /// <summary>
        /// Gets elements of headers and footers
        /// </summary>
        public HeaderFooterCollection HeadersFooters
        {
            get { return this.headersFooters; }
        }

        /// <summary>
        /// Gets the page size and margins of a section. If this property is not set, the <see cref="DocumentModel.DefaultPageSetup"/> is used.
        /// </summary>
        public PageSetup PageSetup
        {
            get
            {
                // Created on first read, so the getter never returns null even after a null
                // assignment.
                if (this.pageSetup == null)
                    this.pageSetup = new PageSetup() { Parent = this };
                return this.pageSetup;
            }
            [param: System.Diagnostics.CodeAnalysis.AllowNull]
            set
            {
                // A PageSetup belongs to one section only. Use Clone() to reuse its values.
                if (value != null && value.Parent != null)
                    throw new InvalidOperationException(
                        "PageSetup is already used on some Section. One PageSetup cannot be used by two Sections. For such scenario use PageSetup.Clone() method.");

                this.pageSetup = value;
                if (this.pageSetup != null)
                    this.pageSetup.Parent = this;
            }
        }

        /// <summary>
        /// Returns footnote layout options for this section.
        /// </summary>
        public NoteSettings FootnoteSettings
        {
            get
            {
                // Created lazily with default footnote settings when neither a source nor the
                // document supplied any.
                if (this.footnoteSettings == null)
                    this.footnoteSettings = new NoteSettings(null, NoteType.Footnote);
                return this.footnoteSettings;
            }
            internal set { this.footnoteSettings = value; }
        }

        /// <summary>
        /// Returns endnote layout options for this section.
        /// </summary>
        public NoteSettings EndnoteSettings
        {
            get
            {
                if (this.endnoteSettings == null)
                    this.endnoteSettings = new NoteSettings(null, NoteType.Endnote);
                return this.endnoteSettings;
            }
            internal set { this.endnoteSettings = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating whether the text editing is restricted to form-editing only.
        /// </summary>
        public bool ProtectedForForms
        {
            // Reads the field directly so that a read does not create a PageSetup. With no
            // PageSetup, or with the flag unset (null), the result is true.
            get { return this.pageSetup?.OnlyAllowEditingOfFormFields ?? true; }
            // True is stored as null, which the getter reads as true. Only false is stored
            // explicitly.
            set { this.PageSetup.OnlyAllowEditingOfFormFields = value ? (bool?)null : false; }
        }

        /// <summary>
        /// Gets or sets the revision track information about the change of this section properties such as page size.
        /// </summary>
        public SectionPropertiesRevision SectionPropertiesRevision
        {
            get { return this.sectionPropertiesRevision; }
            set
            {
                if (value == null)
                {
                    this.sectionPropertiesRevision = null;
                    return;
                }

                // Only format-change revisions describe section property changes.
                if (value.RevisionType != RevisionType.FormatChange)
                    throw new InvalidOperationException("Invalid revision type for the section properties: " + value.RevisionType);
                value.RevisedElement = this;

                this.sectionPropertiesRevision = value;
            }
        }

        internal override Element CreateCloneInstance(DocumentModel destinationDocument)
        {
            return new Section(destinationDocument, this);
        }

        /// <summary>
        /// Creates the new instance of the <see cref="Section"/> class which is a copy of the current instance.
        /// </summary>
        public new Section Clone(bool cloneDescendants)
        {
            return (Section)base.Clone(cloneDescendants);
        }

        internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content)
        {
            // The block types allowed in Blocks. Header/footer content is restricted separately.
            if (content == this.blocks)
            {
                yield return ElementType.Paragraph;
                yield return ElementType.Table;
                yield return ElementType.TableOfEntries;
                yield return ElementType.BlockContentControl;
            }

            if (content == this.headersFooters)
            {
                yield return ElementType.HeaderFooter;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IEnumerable<ElementCollection> IContentElement.Content
        {
            get
            {
                // Blocks are listed before headers and footers, and visitors walk the content in
                // that order.
                yield return this.blocks;
                yield return this.headersFooters;
            }
        }
        
        internal override void Accept(IElementVisitor visitor)
        {
            visitor.Visit(this);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Color IBackgroundColorElement.BackgroundColor
        {
            // Reading this creates a PageSetup if none exists.
            get { return this.PageSetup.PageColor; }
        }
    }
}
