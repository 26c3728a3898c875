using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Office.Document.Visitors;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.StyleImplementation;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// DrawingML text box element.
    /// </summary>
    public sealed class TextBox : Drawing.Shape, IContentElement
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Drawing.TextBoxFormat textBoxFormat;

        /// <summary>
        /// Gets or sets Story index, that can be used by applications to keep proper order of TextBoxes in the document.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int? StoryId { get; set; }

        /// <summary>
        /// Gets or sets text-frame format information.
        /// </summary>
        internal TextFrameFormatData TextFrameFormat { get; set; }

        /// <summary>
        /// Gets collection of blocks placed in text box.
        /// </summary>
        public BlockCollection Blocks { get; private set; }

        /// <summary>
        /// The internal constructor sets no fill or outline, so a cloned instance starts out bare.
        /// </summary>
        internal TextBox(DocumentModel document)
            : base(document)
        {
            this.Blocks = new BlockCollection(this);
        }

        /// <summary>
        /// The blocks are added by the chained constructor first; the frame format is set after
        /// that.
        /// </summary>
        internal TextBox(DocumentModel document, Layout layout, TextFrameFormatData textFrameFormat, params Block[] blocks)
            : this(document, layout, blocks)
        {
            this.TextFrameFormat = textFrameFormat;
        }

        /// <summary>
        /// Creates new instance of TextBox class.
        /// </summary>
        /// <param name="document">Document that will own the new TextBox.</param>
        /// <param name="layout">Layout of the new TextBox.</param>
        /// <param name="shapeType">Shape type of the new TextBox.</param>
        public TextBox(DocumentModel document, Layout layout, ShapeType shapeType)
            : base(document, shapeType, layout)
        {
            this.Blocks = new BlockCollection(this);

            // copy of default fillcolor here, since we can't get DefaultFillColor in base ctor when this is already initialized
            this.Fill.SetSolid(Color.White);

            // The public constructor always starts with a black outline 0.5 wide and a white fill,
            // whatever the shape type.
            this.Outline.Width = 0.5f;
            this.Outline.Fill.SetSolid(Color.Black);
        }

        /// <summary>
        /// Creates new instance of TextBox class.
        /// </summary>
        /// <param name="document">Document that will own the new TextBox.</param>
        /// <param name="layout">Layout of the new TextBox.</param>
        public TextBox(DocumentModel document, Layout layout)
            : this(document, layout, ShapeType.Rectangle) { }

        /// <summary>
        /// Creates new instance of TextBox class, filled with specified blocks.
        /// </summary>
        /// <param name="document">Document that will own the new TextBox.</param>
        /// <param name="layout">Layout of the new TextBox.</param>
        /// <param name="blocks">Blocks to fill new TextBox with.</param>
        public TextBox(DocumentModel document, Layout layout, IEnumerable<Block> blocks)
            : this(document, layout)
        {
            if (blocks == null)
                throw new ArgumentNullException("blocks");

            foreach (var block in blocks)
                this.Blocks.Add(block);
        }

        /// <summary>
        /// Creates new instance of TextBox class, filled with specified blocks.
        /// </summary>
        /// <param name="document">Document that will own the new TextBox.</param>
        /// <param name="layout">Layout of the new TextBox.</param>
        /// <param name="blocks">Blocks to fill new TextBox with.</param>
        public TextBox(DocumentModel document, Layout layout, params Block[] blocks)
            : this(document, layout, (IEnumerable<Block>)blocks) { }

        /// <summary>
        /// Gets settings of this TextBox.
        /// </summary>
        public TextBoxFormat TextBoxFormat
        {
            get
            {
                // The format is created on first read, so this getter never returns null.
                if (this.textBoxFormat == null)
                    this.textBoxFormat = new TextBoxFormat();

                return this.textBoxFormat;
            }

            internal set { this.textBoxFormat = value; }
        }

        /// <summary>
        /// Gets default fill color of TextBox.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override Color DefaultFillColor
        {
            get
            {
                // The Undefined and TextPath shape types get no default fill, outline width or
                // outline colour.
                if (!this.IsShapeLikeTextBox())
                    return Color.Empty;

                return base.DefaultFillColor;
            }
        }

        /// <summary>
        /// Gets default outline width.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override double DefaultOutlineWidth
        {
            get
            {
                if (!this.IsShapeLikeTextBox())
                    return 0;

                return base.DefaultOutlineWidth;
            }
        }

        /// <summary>
        /// Gets default color of the outline of TextBox.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override Color DefaultOutlineColor
        {
            get
            {
                if (!this.IsShapeLikeTextBox())
                    return Color.Empty;

                return base.DefaultOutlineColor;
            }
        }

        /// <summary>
        /// Gets the element type - <see cref="Document.ElementType.TextBox"/> constant.
        /// </summary>
        public sealed override ElementType ElementType
        {
            get
            {
                return ElementType.TextBox;
            }
        }

        /// <summary>
        /// Checks whether specified shape type is valid on this specific shape. Throws <see cref="ArgumentOutOfRangeException"/> and <see cref="InvalidOperationException"/>, if it is non valid.
        /// </summary>
        /// <param name="value">ShapeType to verify.</param>
        protected override void VerifyShapeType(ShapeType value)
        {
            base.VerifyShapeType(value);
            // A shape type must first pass the base check and then must also be a closed shape.
            if (!Shape.IsShapeTypeClosed(value))
                throw new InvalidOperationException("Shape type must be closed (starting point of the shape and ending point of the shape must be connected). Example of closed shape is Rectangle and example of not-closed shape is Line.");
        }

        /// <summary>
        /// Creates clone instance and returns its reference.
        /// </summary>
        internal override Element CreateCloneInstance(DocumentModel destinationDocument)
        {
            // Only the revision and the watermark flag are copied here; blocks are copied only
            // when the descendants are cloned.
            return new TextBox(destinationDocument)
                {
                    Revision = this.Revision?.Clone(),
                    IsWatermark = this.IsWatermark
                };
        }

        /// <summary>
        /// Creates a deep copy of this TextBox.
        /// </summary>
        /// <param name="cloneDescendants">true to clone all descendant nodes too; otherwise false.</param>
        public new TextBox Clone(bool cloneDescendants)
        {
            return (TextBox)base.Clone(cloneDescendants);
        }

        /// <summary>
        /// Accepts visitor so it can perform element-visiting logic.
        /// </summary>
        /// <param name="visitor">Visitor instance.</param>
        internal override void Accept(IElementVisitor visitor)
        {
            visitor.Visit(this);
        }

        /// <summary>
        /// Gets collection of types of children elements. This method is a helper (shortcut) that gets, during iteration process, content types (element types) from all items of the <see cref="ElementCollection.GetContentTypes()"/>.
        /// </summary>
        /// <param name="content">Collection of elements.</param>
        /// <returns>Collection of enumerable element types from all children elements.</returns>
        internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content)
        {
            // Only Blocks accepts children, and only paragraphs, tables and block content
            // controls.
            if (content == this.Blocks)
            {
                yield return ElementType.Paragraph;
                yield return ElementType.Table;
                yield return ElementType.BlockContentControl;
            }
        }

        /// <summary>
        /// Sets height of this shape, using <see cref="Drawing.Size.SetHeight"/> method.
        /// </summary>
        /// <param name="value">Value to set.</param>
        internal void SetHeight(double value)
        {
            // Size is read, changed and written back as a whole through Layout.
            var layout = this.Layout;
            layout.Size = layout.Size.SetHeight(value);
        }

        private bool IsShapeLikeTextBox()
        {
            return this.ShapeType != ShapeType.Undefined && this.ShapeType != ShapeType.TextPath;
        }

        /// <summary>
        /// Collection of element collections.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IEnumerable<ElementCollection> IContentElement.Content
        {
            get
            {
                yield return this.Blocks;
            }
        }
    }
}
