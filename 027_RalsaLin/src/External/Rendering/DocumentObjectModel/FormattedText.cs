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
        }

        /// <summary>
        /// Gets or sets the font of the formatted text range.
        /// </summary>
        public Font Font
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { }
        }

        public ParagraphElements Elements
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return null; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { }
        }

        /// <summary>
        /// Both Font and Elements have public setters, so either can be replaced after the range is
        /// built.
        /// </summary>
        private Font font;
        private ParagraphElements elements;
    }
}
