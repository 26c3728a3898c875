using System.Runtime.CompilerServices;
using External.Rendering.DocumentObjectModel.Visitors;

namespace External.Rendering.DocumentObjectModel
{
    /// <summary>
    /// Represents a formatted text range.
    /// </summary>
    internal sealed class FormattedText : ParagraphElement, IParagraphElementsContainer
    {
        /// <summary>
        /// The only constructor takes no parent, unlike most document objects here.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public FormattedText()
        {
            this.elements = new ParagraphElements(this);
        }

        /// <summary>
        /// Gets or sets the font of the formatted text range.
        /// </summary>
        public Font Font
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return this.font; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { this.font = value; }
        }

        public ParagraphElements Elements
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return this.elements; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { this.elements = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating whether the range is right-to-left text.
        /// </summary>
        public bool RightToLeft { get; set; }

        /// <summary>
        /// Both Font and Elements have public setters, so either can be replaced after the range is
        /// built.
        /// </summary>
        private Font font;
        private ParagraphElements elements;
    }
}
