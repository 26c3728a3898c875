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
        public double DrawingSpaceBefore { get { return default(double); } }

        public double SpaceBefore { get { return default(double); } }

        public double SpaceAfter { get { return default(double); } }

        // Methods
        private DocumentElements GetParentCollection()
        {
            // Private; the parent collection is looked up only inside the paragraph.
            return default(DocumentElements);
        }
    }
}
