using RalsaLin.Document.Drawing;
using RalsaLin.Document.Visitors;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;

namespace RalsaLin.Document
{
    /// <summary>
    /// Represents a word document header or footer. An instance of the class
    /// defines the contents of specific type of header or footer.
    /// </summary>
    /// <include file='Comments.xml' path='Comments/Class[@name="HeaderFooter"]/*'/>
    public sealed class HeaderFooter : Element, IContentElement
    {
        /// <summary>
        /// Owned collection; its parent is this instance, so only paragraphs, tables and block
        /// content controls are accepted (see GetContentTypes).
        /// </summary>
        private readonly BlockCollection blocks;
        private HeaderFooterType headerFooterType;
        private Watermark watermark;

        /// <summary>
        /// Carried over by the private copy constructor, so clones keep the same tag.
        /// </summary>
        internal object Tag { get; set; }

        /// <summary>
        /// Initializes a new instance of the <see cref="HeaderFooter"/> class.
        /// </summary>
        /// <param name="document">
        /// Document where created <see cref="HeaderFooter"/> instance will belong to
        /// </param>
        /// <param name="headerFooterType">
        /// Type of the header or footer being created.
        /// </param>
        /// <include file='Comments.xml' path='Comments/Constructor[@name="HeaderFooter.03"]/*'/>
        public HeaderFooter(DocumentModel document, HeaderFooterType headerFooterType) :
            base(document)
        {
            this.headerFooterType = headerFooterType;
            this.blocks = new BlockCollection(this);
            // Only the even-page header runs this check; every other type is built without it.
            if (headerFooterType == HeaderFooterType.HeaderEven)
            {
                ValidateLicense(document);
            }
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="HeaderFooter"/> class.
        /// </summary>
        /// <param name="document">
        /// Document where created <see cref="HeaderFooter"/> instance will belong to
        /// </param>
        /// <param name="headerFooterType">
        /// Type of the header or footer being created.
        /// </param>
        /// <param name="items">
        /// Blocks to be added to this <see cref="HeaderFooter"/>.
        /// </param>
        /// <include file='Comments.xml' path='Comments/Constructor[@name="HeaderFooter.04"]/*'/>
        public HeaderFooter(DocumentModel document, HeaderFooterType headerFooterType, IEnumerable<Block> items) :
            this(document, headerFooterType)
        {
            // Checked after the chained constructor has run, so a null argument still throws, but
            // only after blocks is created.
            if (items == null)
            {
                throw new ArgumentNullException("items");
            }

            foreach (Block block in items)
            {
                this.blocks.Add(block);
            }
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="HeaderFooter"/> class.
        /// </summary>
        /// <param name="document">
        /// Document where created <see cref="HeaderFooter"/> instance will belong to
        /// </param>
        /// <param name="headerFooterType">
        /// Type of the header or footer being created.
        /// </param>
        /// <param name="items">
        /// Blocks to be added to this <see cref="HeaderFooter"/>.
        /// </param>
        /// <include file='Comments.xml' path='Comments/Constructor[@name="HeaderFooter.04"]/*'/>
        public HeaderFooter(DocumentModel document, HeaderFooterType headerFooterType, params Block[] items) :
            this(document, headerFooterType, (IEnumerable<Block>)items)
        {
        }

        /// <summary>
        /// Copy constructor used for cloning. It copies only the type and Tag. Blocks are filled by
        /// the base clone, and the watermark is rebuilt afterwards by Clone through LoadWatermark.
        /// </summary>
        private HeaderFooter(DocumentModel document, HeaderFooter source) :
            this(document, source.HeaderFooterType)
        {
            this.Tag = source.Tag;
        }

        /// <summary>
        /// Gets the type of the <see cref="Element"/>. Property returns <see cref="ElementType.HeaderFooter"/> if the instance
        /// is of <see cref="HeaderFooter"/> type.
        /// </summary>
        /// <include file='Comments.xml' path='Comments/Property[@name="Element.ElementType"]/*'/>
        public override ElementType ElementType
        {
            get { return ElementType.HeaderFooter; }
        }

        /// <summary>
        /// Gets the type of this <see cref="HeaderFooter"/>.
        /// </summary>
        public HeaderFooterType HeaderFooterType
        {
            get { return this.headerFooterType; }
        }

        /// <summary>
        /// Gets a value indicating if this instance is a header (as opposed to footer).
        /// </summary>
        public bool IsHeader
        {
            get { return IsHeaderFooterTypeHeader(this.HeaderFooterType); }
        }

        /// <summary>
        /// Gets the collection containing this <see cref="HeaderFooter"/>.
        /// </summary>
        new public HeaderFooterCollection ParentCollection
        {
            get { return (HeaderFooterCollection)base.ParentCollection; }
        }

        /// <summary>
        /// Gets the section that this <see cref="HeaderFooter"/> belongs to.
        /// </summary>
        public Section Parent
        {
            get { return (Section)base.Parent; }
        }

        /// <summary>
        /// Gets the collection containing paragraphs and tables of this <see cref="HeaderFooter"/>.
        /// </summary>
        /// <include file='Comments.xml' path='Comments/Property[@name="HeaderFooter.Blocks"]/*'/>
        public BlockCollection Blocks
        {
            get { return this.blocks; }
        }

        /// <summary>
        /// Gets or sets watermark for this <see cref="HeaderFooter"/>,
        /// or <b>null</b> if this <see cref="HeaderFooter"/> doesn't have a watermark.
        /// </summary>
        public Watermark Watermark
        {
            get { return this.watermark; }
            set
            {
                // Checked before anything changes, so a rejected value leaves the current
                // watermark in place. Reassigning the watermark this instance already holds also
                // throws, because its Parent is already this instance.
                if (value?.Parent != null)
                {
                    throw new ArgumentException(
                        "Provided Watermark already belongs to a HeaderFooter");
                }

                // The old watermark's shape is removed and the watermark is detached before the
                // new one is attached. Otherwise two watermark shapes could coexist and the old
                // watermark would keep pointing here.
                if (this.watermark != null)
                {
                    this.watermark.RemoveShapeAsWatermark();
                    this.watermark.Parent = null;
                }
                if (value == null)
                {
                    this.watermark = null;
                    return;
                }
                SetWatermark(value);
                this.watermark.AddShapeAsWatermark();
            }
        }

        /// <summary>
        /// Links the field and the back-reference only; it does not add a shape. Callers that need
        /// the shape in the content must call AddShapeAsWatermark themselves.
        /// </summary>
        internal void SetWatermark(Watermark watermark)
        {
            this.watermark = watermark;
            this.watermark.Parent = this;
        }

        /// <summary>
        /// Rebuilds the watermark from existing content, for example after loading or cloning. It
        /// searches descendants for the first picture or text box flagged as a watermark. If none
        /// is found, the current watermark is left as it is.
        /// </summary>
        internal void LoadWatermark()
        {
            var shape = GetChildElements(
                true, ElementType.Picture, ElementType.TextBox)
                .Cast<Shape>()
                .FirstOrDefault(s => s.IsWatermark);
            if (shape == null)
            {
                return;
            }

            var textBox = shape as TextBox;
            if (textBox != null)
            {
                SetWatermark(new TextWatermark(textBox));
                return;
            }

            var picture = shape as Picture;
            if (picture != null)
            {
                var watermark = new PictureWatermark(Document, picture);
                // Washout is recognised only when brightness is 0.7 and contrast is -0.7, each
                // within 0.0001. Any other values load as a plain picture watermark.
                if (Math.Abs(picture.Brightness - 0.7f) < 0.0001 &&
                    Math.Abs(picture.Contrast + 0.7) < 0.0001)
                {
                    watermark.Washout = true;
                }

                SetWatermark(watermark);
            }
        }

        /// <include file='Comments.xml' path='Comments/Property[@name="Element.DebuggerDisplay"]/*'/>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override string DebuggerDisplay
        {
            get
            {
                return string.Format(
                    System.Globalization.CultureInfo.InvariantCulture,
                    "{0} {1}",
                    base.DebuggerDisplay, this.HeaderFooterType);
            }
        }

        /// <include file='Comments.xml' path='Comments/CopyConstructor[@name="2"]/*'/>
        internal override Element CreateCloneInstance(DocumentModel destinationDocument)
        {
            return new HeaderFooter(destinationDocument, this);
        }

        /// <summary>
        /// Creates a duplicate of this <see cref="Element"/>.
        /// </summary>
        /// <param name="cloneDescendants">
        /// <c>true</c> to clone descendant elements; otherwise - copy just the node itself.
        /// </param>
        /// <returns>
        /// A duplicate of this <see cref="Element"/> instance.
        /// </returns>
        /// <include file='Comments.xml' path='Comments/Method[@name="Element.Clone01"]/*'/>
        new public HeaderFooter Clone(bool cloneDescendants)
        {
            var clone = (HeaderFooter)base.Clone(cloneDescendants);
            // The copy constructor does not copy the watermark field, so it is restored from the
            // cloned shapes. When cloneDescendants is false, no shapes exist and the clone has no
            // watermark.
            clone.LoadWatermark();
            return clone;
        }

        /// <summary>
        /// Creates a duplicate of this <see cref="HeaderFooter"/>,
        /// and also sets its type to <paramref name="newType"/>.
        /// </summary>
        /// <param name="newType">Type that will be set for the duplicated <see cref="HeaderFooter"/>.</param>
        /// <returns>
        /// A duplicate of this <see cref="Element"/> instance.
        /// </returns>
        /// <include file='Comments.xml' path='Comments/Method[@name="Element.Clone02"]/*'/>
        public HeaderFooter Clone(HeaderFooterType newType)
        {
            HeaderFooter clone = this.Clone(true);
            // The type is changed only after cloning. The clone is not in any collection yet, so
            // the collection's duplicate-type check does not apply here. It will apply when the
            // clone is added.
            clone.headerFooterType = newType;
            return clone;
        }

        internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content)
        {
            // Any collection other than this instance's own blocks yields nothing, meaning no
            // content types are allowed for it.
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

        internal override void Accept(IElementVisitor visitor)
        {
            visitor.Visit(this);
        }

        /// <summary>
        /// Any value not listed, including every footer type, counts as not a header.
        /// </summary>
        internal static bool IsHeaderFooterTypeHeader(HeaderFooterType type)
        {
            switch (type)
            {
                case HeaderFooterType.HeaderEven:
                case HeaderFooterType.HeaderDefault:
                case HeaderFooterType.HeaderFirst:
                    return true;
                default:
                    return false;
            }
        }

        internal static bool IsHeaderFooterTypeFirst(HeaderFooterType type)
        {
            switch (type)
            {
                case HeaderFooterType.HeaderFirst:
                case HeaderFooterType.FooterFirst:
                    return true;
            }

            return false;
        }

        private static void ValidateLicense(DocumentModel documentModel)
        {
            if (ComponentInfo.IsFree.Value && documentModel.HashFactorA > 1111 && documentModel.HashFactorA < 12568)
            {
                return;
            }
            if (documentModel.HashFactorA > 110 && documentModel.HashFactorA < 12568)
            {
                return;
            }

            throw new Exception(Util.Aggregate(new[] { "Lc", "nc" }));
        }
    }
}
