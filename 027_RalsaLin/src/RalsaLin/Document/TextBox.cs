using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Document.Drawing;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Visitors;

namespace RalsaLin.Document
{
    /// <summary>
    /// Represents the text box which can be inserted anywhere where block elements are currently placed.
    /// 
    /// You can change the properties of the parent <see cref="Shape"/>.
    /// </summary>
    /// <example>Demonstrates creation of a <see cref="TextBox"/> which contains a <see cref="Paragraph"/>.
    /// <code>
    /// var section1 = new Section(document);
    /// document.Content.Add(section1);
    /// 
    /// var layout = new Layout(new Point(85.05, 70.85));
    /// layout.Size = new Size(document.Width / 3, document.Height / 3);
    /// 
    /// var textBox = new TextBox(document, layout, new Paragraph(document, "TextBox embedded into Block."));
    /// section1.Blocks.Add(textBox);
    /// </code>
    /// </example>
    public sealed class TextBox : Shape, IContentElement
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private TextBoxFormat textBoxFormat;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int? StoryId { get; set; }

        internal TextFrameFormatData TextFrameFormat { get; set; }

        /// <summary>
        /// The blocks of the textbox.
        /// Use blocks to add content to the textbox, for example <see cref="Paragraph"/> object or
        /// <see cref="Table"/>.
        /// </summary>
        public BlockCollection Blocks { get; private set; }

        internal TextBox(DocumentModel document)
            : base(document)
        {
            // Internal constructor used for cloning; it skips the fill and outline defaults set by
            // the public constructor.
            Blocks = new BlockCollection(this);
        }

        /// <summary>
        /// The blocks are added by the chained constructor first, then the frame format is
        /// assigned.
        /// </summary>
        internal TextBox(DocumentModel document, Layout layout, TextFrameFormatData textFrameFormat, params Block[] blocks)
            : this(document, layout, blocks)
        {
            TextFrameFormat = textFrameFormat;
        }

        /// <summary>
        /// Initializes a new <see cref="TextBox"/> object.
        /// </summary>
        /// <param name="document">The parent of the shape (<see cref="TextBox"/>).</param>
        /// <param name="layout">The <see cref="Layout"/> of the shape (<see cref="TextBox"/>).</param>
        /// <param name="shapeType">The <see cref="ShapeType"/> of the shape (<see cref="TextBox"/>).</param>
        public TextBox(DocumentModel document, Layout layout, ShapeType shapeType)
            : base(document, shapeType, layout)
        {
            // Explicit fill and outline set here override the transparent defaults below, so a
            // newly built text box is visible on its own.
            Blocks = new BlockCollection(this);

            // A new text box gets a white fill and a thin black outline by default.
            Fill.SetSolid(Color.White);
            Outline.Width = 0.5;
            Outline.Fill.SetSolid(Color.Black);
        }

        /// <summary>
        /// Initializes a new instance of <see cref="TextBox"/> class.
        /// </summary>
        /// <param name="document">The parent of the shape(<see cref="TextBox"/>).</param>
        /// <param name="layout">The <see cref="Layout"/> of the shape(<see cref="TextBox"/>).</param>
        public TextBox(DocumentModel document, Layout layout)
            : this(document, layout, ShapeType.Rectangle)
        {
        }

        /// <summary>
        /// Initializes a new instance of <see cref="TextBox"/> class.
        /// </summary>
        /// <param name="document">The parent of the shape(<see cref="TextBox"/>).</param>
        /// <param name="layout">The <see cref="Layout"/> of the shape(<see cref="TextBox"/>).</param>
        /// <param name="blocks">The blocks which will be placed inside the <see cref="TextBox"/>.</param>
        public TextBox(DocumentModel document, Layout layout, IEnumerable<Block> blocks)
            :this(document, layout)
        {
            // Checked after the chained constructor has already created the shape and its block
            // collection.
            if (blocks == null)
                throw new ArgumentNullException("blocks");

            foreach (var block in blocks)
                Blocks.Add(block);
        }

        /// <summary>
        /// Initializes a new instance of <see cref="TextBox"/> class.
        /// </summary>
        /// <param name="document">The parent of the shape(<see cref="TextBox"/>).</param>
        /// <param name="layout">The <see cref="Layout"/> of the shape(<see cref="TextBox"/>).</param>
        /// <param name="blocks">The blocks which will be placed inside the <see cref="TextBox"/>.</param>
        public TextBox(DocumentModel document, Layout layout, params Block[] blocks)
            :this(document, layout, (IEnumerable<Block>)blocks)
        {
        }

        /// <summary>
        /// Gets or sets formatting properties of the <see cref="TextBox"/> object.
        /// </summary>
        /// <remarks>If no format was set, a new default <see cref="TextBoxFormat"/> is created on first access.</remarks>
        public TextBoxFormat TextBoxFormat
        {
            get
            {
                // Lazily created and cached, so repeated reads return the same instance.
                return this.textBoxFormat ?? (this.textBoxFormat = new TextBoxFormat());
            }
            internal set
            {
                this.textBoxFormat = value;
            }
        }

        /// <summary>
        /// Gets the default fill color used for the shape, when the shape doesn't specify its fill color explicitly.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override Color DefaultFillColor
        {
            get
            {
                // Custom and TextPath shapes get no fill by default; all other shape types fall
                // back to the base shape's default.
                if (this.IsShapeLikeTextBox())
                    return base.DefaultFillColor;
                else
                    return Color.Empty; // no fill by default for TextBoxes
            }
        }

        /// <summary>
        /// Gets the default outline width used for the shape, when the shape doesn't specify its outline width explicitly.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override double DefaultOutlineWidth
        {
            get
            {
                if (this.IsShapeLikeTextBox())
                    return base.DefaultOutlineWidth;
                else
                    return 0; // no outline by default for TextBoxes
            }
        }

        /// <summary>
        /// Gets the default outline color used for the shape, when the shape doesn't specify its outline color explicitly.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override Color DefaultOutlineColor
        {
            get
            {
                if (this.IsShapeLikeTextBox())
                    return base.DefaultOutlineColor;
                else
                    return Color.Empty; // no outline by default for TextBoxes
            }
        }

        /// <summary>
        /// Gets the type of the element in the Document Object Model.
        /// </summary>
        /// <value>Always returns <see cref="ElementType.TextBox"/>.</value>
        public sealed override ElementType ElementType
        {
            get
            {
                return ElementType.TextBox;
            }
        }

        /// <summary>
        /// Checks that the specified shape type is valid.
        /// </summary>
        /// <param name="value">Shape type which will be checked.</param>
        protected override void VerifyShapeType(ShapeType value)
        {
            // The base checks run first; a text box additionally needs a closed shape such as a
            // rectangle, never a line.
            base.VerifyShapeType(value);
            if (!IsShapeTypeClosed(value))
                throw new InvalidOperationException("Shape type must be closed (starting point of the shape and ending point of the shape must be connected). Example of closed shape is Rectangle and example of not-closed shape is Line.");
        }

        /// <summary>
        /// Only the revision and watermark flag are copied here; the revision is cloned so the two
        /// boxes do not share it.
        /// </summary>
        internal override Element CreateCloneInstance(DocumentModel destinationDocument)
        {
            return new TextBox(destinationDocument)
            {
                Revision = this.Revision == null ? null : this.Revision.Clone(),
                IsWatermark = this.IsWatermark
            };
        }

        /// <summary>
        /// Clones current TextBox.
        /// </summary>
        /// <param name="cloneDescendants">True if this TextBox clone contains clone of the content of this TextBox, false otherwise.</param>
        public new TextBox Clone(bool cloneDescendants)
        {
            return (TextBox)base.Clone(cloneDescendants);
        }

        internal override void Accept(IElementVisitor visitor)
        {
            visitor.Visit(this);
        }

        /// <summary>
        /// Blocks may hold paragraphs, tables and block content controls; other collections permit
        /// nothing.
        /// </summary>
        internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content)
        {
            if (content == this.Blocks)
            {
                yield return ElementType.Paragraph;
                yield return ElementType.Table;
                yield return ElementType.BlockContentControl;
            }
        }

        /// <summary>
        /// Layout is read once and its size replaced with a copy that has the new height, keeping
        /// the width.
        /// </summary>
        internal void SetHeight(double value)
        {
            var layout = this.Layout;
            layout.Size = layout.Size.SetHeight(value);
        }

        private bool IsShapeLikeTextBox()
        {
            var shapeType = this.ShapeType;
            return shapeType != ShapeType.Custom && shapeType != ShapeType.TextPath;
        }

        /// <summary>
        /// Gets the collections of elements contained in this <see cref="TextBox"/>.
        /// </summary>
        /// <value>Always returns <see cref="BlockCollection"/> of this <see cref="TextBox"/>.</value>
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
