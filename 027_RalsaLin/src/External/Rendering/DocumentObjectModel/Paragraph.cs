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
            get { return null; }
            set
            {
            }
        }

        public ParagraphFormat Format
        {
            get { return null; }
            set
            {
            }
        }

        public ParagraphElements Elements
        {
            get { return null; }
            set
            {
            }
        }

        public ListItem ListItem
        {
            get { return null; }
            set
            {
            }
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
