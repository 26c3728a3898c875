using System.Diagnostics.CodeAnalysis;

namespace External.Rendering.DocumentObjectModel
{
    /// <summary>
    /// テキストの段落を表現するクラス
    /// </summary>
    internal sealed class Paragraph : DocumentElement, IParagraphElementsContainer
    {
        public override Renderer CreateRenderer() => new ParagraphRenderer();

        // Fields
        ParagraphFormat format;
        ParagraphElements elements;
        ListItem listItem;
        object tag;

        // Constructors
        public Paragraph()
        { }
        /// <summary>
        /// Internal, so only this assembly can create a paragraph that is given a parent at
        /// construction.
        /// </summary>
        internal Paragraph(DocumentObject parent)
        { }

        // Properties
        public object Tag
        {
            get { return this.tag; }
            set { this.tag = value; }
        }

        public ParagraphFormat Format
        {
            get { return this.format; }
            set { this.format = value; }
        }

        public ParagraphElements Elements
        {
            get { return this.elements; }
            set { this.elements = value; }
        }

        public ListItem ListItem
        {
            get { return this.listItem; }
            set { this.listItem = value; }
        }

        /// <summary>
        /// Read-only, like SpaceBefore and SpaceAfter, so spacing cannot be set on the paragraph
        /// directly.
        /// </summary>
        public double DrawingSpaceBefore { get { return this.SpaceBefore + this.BorderSpaceBefore; } }

        public double SpaceBefore { get { return this.format == null ? 0 : this.format.SpaceBefore; } }

        public double SpaceAfter { get { return this.format == null ? 0 : this.format.SpaceAfter; } }

        /// <summary>
        /// Gets the room the top border takes above the text: its width and its space, unless the
        /// paragraph joins the border of the paragraph before.
        /// </summary>
        public double BorderSpaceBefore
        {
            get
            {
                var borders = this.format?.Borders;
                if (borders == null || borders.IsInTheMiddleOfBorderGroup || borders.IsLastInBorderGroup)
                    return 0;
                return new BordersRenderer(borders).GetOffset(BorderType.Top);
            }
        }

        /// <summary>
        /// Gets the room the bottom border takes below the text: its width and its space, unless
        /// the paragraph joins the border of the paragraph after.
        /// </summary>
        public double BorderSpaceAfter
        {
            get
            {
                var borders = this.format?.Borders;
                if (borders == null || borders.IsInTheMiddleOfBorderGroup || borders.IsFirstInBorderGroup)
                    return 0;
                return new BordersRenderer(borders).GetOffset(BorderType.Bottom);
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether the paragraph holds right-to-left text, so its
        /// lines are laid out by direction runs.
        /// </summary>
        public bool ContainsRtlText { get; set; }

        // Methods
        private DocumentElements GetParentCollection()
        {
            // Private; the parent collection is looked up only inside the paragraph.
            return ParentCollection as DocumentElements;
        }
    }
}
