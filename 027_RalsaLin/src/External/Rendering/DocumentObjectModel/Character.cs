/*
 * A paragraph leaf for a named symbol that hands formatting and drawing back to the
 * ParagraphRenderer's character methods.
 */
using External.Rendering.Hyphenation;

namespace External.Rendering.DocumentObjectModel
{
    /// <summary>
    /// Represents a character in a formatted text.
    /// </summary>
    internal sealed class Character : ParagraphElementLeaf
    {
        public Character(SymbolName name)
            => symbolName = name;

        readonly SymbolName symbolName;
        public SymbolName SymbolName
            => symbolName;

        public bool Skip { get; set; }

        public override ParagraphRenderer.FormatResult Format(ParagraphRenderer renderer)
            => renderer.FormatCharacter(this);

        public override void Render(ParagraphRenderer renderer, RalsaLin.Drawing.DrawingContext drawingContext)
            => renderer.RenderCharacter(drawingContext, this);

        /// <summary>
        /// Reports zero width here, so any space the symbol takes must come from the renderer's
        /// FormatCharacter.
        /// </summary>
        public override double MeasureWidth(ParagraphRenderer renderer)
            => 0;

        /// <summary>
        /// Adds nothing for the hyphenator and returns false.
        /// </summary>
        public override bool AppendWordPart(Hyphenator hyphenator)
            => false;
    }
}
