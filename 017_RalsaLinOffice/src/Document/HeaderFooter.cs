using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Office.Document.Drawing;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Represents a header or footer.
    /// </summary>
    public sealed class HeaderFooter : Element, IContentElement
    {
        /// <summary>
        /// Owned by this header or footer for its whole life; it is the only content collection,
        /// and GetContentTypes and IContentElement.Content both check against it.
        /// </summary>
        private readonly BlockCollection blocks;

        private HeaderFooterType headerFooterType;
        private Watermark watermark;

        /// <summary>
        /// Property used internally to store metadata about the element.
        /// </summary>
        internal object Tag { get; set; }

        /// <summary>
        /// Initializes a new instance of the <see cref="HeaderFooter"/> class.
        /// </summary>
        /// <param name="document">The <see cref="DocumentModel"/> that owns this <see cref="HeaderFooter"/>.</param>
        /// <param name="headerFooterType">Type of the <see cref="HeaderFooter"/>.</param>
        public HeaderFooter(DocumentModel document, HeaderFooterType headerFooterType) : base(document)
        {
            this.headerFooterType = headerFooterType;

            this.blocks = new BlockCollection(this);

            if (headerFooterType == HeaderFooterType.HeaderDefault)
                ValidateLicense(document);
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="HeaderFooter"/> class.
        /// </summary>
        /// <param name="document">The <see cref="DocumentModel"/> that owns this <see cref="HeaderFooter"/>.</param>
        /// <param name="headerFooterType">Type of the <see cref="HeaderFooter"/>.</param>
        /// <param name="items">The collection of <see cref="Block"/> objects that should be added to <see cref="HeaderFooter"/>.</param>
        public HeaderFooter(DocumentModel document, HeaderFooterType headerFooterType, IEnumerable<Block> items)
            : this(document, headerFooterType)
        {
            if (items == null)
                throw new ArgumentNullException("items");

            foreach (Block item in items)
                this.blocks.Add(item);
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="HeaderFooter"/> class.
        /// </summary>
        /// <param name="document">The <see cref="DocumentModel"/> that owns this <see cref="HeaderFooter"/>.</param>
        /// <param name="headerFooterType">Type of the <see cref="HeaderFooter"/>.</param>
        /// <param name="items">The array of <see cref="Block"/> objects that should be added to <see cref="HeaderFooter"/>.</param>
        public HeaderFooter(DocumentModel document, HeaderFooterType headerFooterType, params Block[] items)
            : this(document, headerFooterType, (IEnumerable<Block>)items)
        {
        }

        /// <summary>
        /// Clone constructor: carries over only the type and Tag. Blocks are copied by the base
        /// clone, and the watermark is rebuilt afterwards by Clone through LoadWatermark.
        /// </summary>
        private HeaderFooter(DocumentModel document, HeaderFooter source) : this(document, source.HeaderFooterType)
        {
            this.Tag = source.Tag;
        }

        /// <summary>
        /// Gets the <see cref="ElementType"/> of the <see cref="Element"/>.
        /// </summary>
        public override ElementType ElementType
        {
            get { return ElementType.HeaderFooter; }
        }

        /// <summary>
        /// Gets the type of a <see cref="HeaderFooter"/>.
        /// </summary>
        public HeaderFooterType HeaderFooterType
        {
            get { return this.headerFooterType; }
        }

        /// <summary>
        /// Gets whether the <see cref="HeaderFooter"/> is a header or not.
        /// </summary>
        public bool IsHeader
        {
            get { return IsHeaderFooterTypeHeader(this.HeaderFooterType); }
        }

        /// <summary>
        /// Gets the <see cref="HeaderFooterCollection"/> that contains this <see cref="HeaderFooter"/>.
        /// </summary>
        public new HeaderFooterCollection ParentCollection
        {
            get { return (HeaderFooterCollection)base.ParentCollection; }
        }

        /// <summary>
        /// Gets the <see cref="Section"/> parent of this <see cref="HeaderFooter"/>.
        /// </summary>
        public new Section Parent
        {
            get { return (Section)base.Parent; }
        }

        /// <summary>
        /// Gets the blocks that are contained within this element.
        /// </summary>
        public BlockCollection Blocks
        {
            get { return this.blocks; }
        }

        /// <summary>
        /// Adds the watermark shape from <see cref="Watermark"/> to the beginning of the header collection or sets the existing watermark to new Watermark.
        /// </summary>
        public Watermark Watermark
        {
            get { return this.watermark; }
            set
            {
                // A watermark that already has a parent is rejected, so one watermark object never
                // backs shapes in two headers. Null passes this check and means "remove".
                if (value?.Parent != null)
                    throw new ArgumentException("Provided Watermark already belongs to a HeaderFooter");

                // The old watermark is detached and its shape removed before the new one is added,
                // so the blocks never hold two watermark shapes at once.
                if (this.watermark != null)
                {
                    this.watermark.RemoveShapeAsWatermark();
                    this.watermark.Parent = null;
                }

                if (value == null)
                {
                    this.watermark = null;
                }
                else
                {
                    // Parent must be set before AddShapeAsWatermark, because the shape is inserted
                    // into this header's content.
                    SetWatermark(value);
                    this.watermark.AddShapeAsWatermark();
                }
            }
        }

        /// <summary>
        /// Sets the field and back-reference only and does not touch the blocks. The loader uses it
        /// when the watermark shape is already present in the content.
        /// </summary>
        internal void SetWatermark(Watermark watermark)
        {
            this.watermark = watermark;
            this.watermark.Parent = this;
        }

        internal void LoadWatermark()
        {
            // Searches all descendants for pictures and text boxes. Only the first shape flagged
            // IsWatermark is used, and any later ones are ignored.
            Shape watermarkShape = GetChildElements(true, ElementType.Picture, ElementType.TextBox)
                .Cast<Shape>()
                .FirstOrDefault(s => s.IsWatermark);

            if (watermarkShape == null) return;

            TextBox textBox = watermarkShape as TextBox;
            if (textBox != null)
            {
                this.SetWatermark(new TextWatermark(textBox));
                return;
            }

            Picture picture = watermarkShape as Picture;
            if (picture != null)
            {
                var pictureWatermark = new PictureWatermark(this.Document, picture);

                // Washout is recognised when brightness is 0.7 and contrast is -0.7. A 0.0001
                // tolerance is used because the values are floating point; for example, a contrast
                // of -0.70001 still counts.
                if (Math.Abs(picture.Brightness - 0.7f) < 0.0001
                    && Math.Abs(picture.Contrast + 0.7) < 0.0001)
                    pictureWatermark.Washout = true;

                SetWatermark(pictureWatermark);
            }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        protected override string DebuggerDisplay
        {
            get
            {
                return string.Format(System.Globalization.CultureInfo.InvariantCulture, "{0} {1}", base.DebuggerDisplay, this.HeaderFooterType);
            }
        }

        internal override Element CreateCloneInstance(DocumentModel destinationDocument)
        {
            return new HeaderFooter(destinationDocument, this);
        }

        /// <summary>
        /// Creates a deep copy of this <see cref="HeaderFooter"/>.
        /// </summary>
        /// <param name="cloneDescendants">Indicates whether all child collection elements will be cloned.</param>
        /// <returns>A new <see cref="HeaderFooter"/> that is a copy of this instance.</returns>
        /// <remarks>
        /// Children will have reference to the same collection (e.g. character format) until <see cref="Element.CopyOnWrite"/> is used.
        /// </remarks>
        public new HeaderFooter Clone(bool cloneDescendants)
        {
            var headerFooter = (HeaderFooter)base.Clone(cloneDescendants);

            // The clone constructor does not copy the watermark, so it is rebuilt from the cloned
            // shapes. This makes it point at the clone's own shape rather than the source's.
            headerFooter.LoadWatermark();

            return headerFooter;
        }

        /// <summary>
        /// Clones this <see cref="HeaderFooter"/> and assigns new type.
        /// </summary>
        /// <param name="newType">New type of <see cref="HeaderFooter"/>.</param>
        /// <returns>New cloned <see cref="HeaderFooter"/> with new type.</returns>
        public HeaderFooter Clone(HeaderFooterType newType)
        {
            HeaderFooter hf = this.Clone(true);
            // The type is written straight to the field after cloning, so the collection's
            // one-per-type check is not run here.
            hf.headerFooterType = newType;
            return hf;
        }

        internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content)
        {
            // Only the block collection accepts content: paragraphs, tables and block content
            // controls. Any other collection yields no allowed types.
            if (content == this.blocks)
            {
                yield return ElementType.Paragraph;
                yield return ElementType.Table;
                yield return ElementType.BlockContentControl;
            }
        }

        IEnumerable<ElementCollection> IContentElement.Content
        {
            get
            {
                yield return this.blocks;
            }
        }

        internal override void Accept(Visitors.IElementVisitor visitor)
        {
            visitor.Visit(this);
        }

        /// <summary>
        /// Footer types and any other values return false.
        /// </summary>
        internal static bool IsHeaderFooterTypeHeader(HeaderFooterType type)
        {
            switch (type)
            {
                case HeaderFooterType.HeaderDefault:
                case HeaderFooterType.HeaderEven:
                case HeaderFooterType.HeaderFirst:
                    return true;

                default:
                    return false;
            }
        }

        internal static bool IsHeaderFooterTypeFirst(HeaderFooterType type)
        {
            return type == HeaderFooterType.HeaderFirst || type == HeaderFooterType.FooterFirst;
        }

        private static void ValidateLicense(DocumentModel documentModel)
        {
            if (!(ComponentInfo.IsFree.Value && documentModel.HashFactorA > 1111 && documentModel.HashFactorA < 12568)
                && !(documentModel.HashFactorA > 110 && documentModel.HashFactorA < 12568))
                throw new Exception(Util.Aggregate("Lc", "nc"));
        }
    }
}
